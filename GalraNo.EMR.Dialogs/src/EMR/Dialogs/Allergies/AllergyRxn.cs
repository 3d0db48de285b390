/*
 * Plain data holder for one reaction row, filled from allergy_rxns_mstr and bound in the view's
 * list.
 */
namespace GalraNo.EMR.Dialogs.Allergies
{
    /// <summary>
    /// There is no Equals override, so the presenter matches items across lists by uniq_id and by
    /// comparing fields.
    /// </summary>
    public class AllergyRxn
    {
        private string _uniq_id;
        private string _desc;
        private string _snomed_code;
        /// <summary>
        /// Maps to delete_ind; hidden rows are shown only when hidden items are included.
        /// </summary>
        private bool _hidden;
        /// <summary>
        /// Maps to common_flag, which the common-only filter checks.
        /// </summary>
        private bool _common;

        public string uniq_id
        {
            get
            {
                return _uniq_id;
            }

            set
            {
                _uniq_id = value;
            }
        }

        public string desc
        {
            get
            {
                return _desc;
            }
            set
            {
                _desc = value;
            }
        }

        public string snomed_code
        {
            get
            {
                return _snomed_code;
            }

            set
            {
                _snomed_code = value;
            }
        }

        public bool ishidden
        {
            get
            {
                return _hidden;
            }

            set
            {
                _hidden = value;
            }
        }

        public bool iscommon
        {
            get
            {
                return _common;
            }

            set
            {
                _common = value;
            }
        }
    }
}
