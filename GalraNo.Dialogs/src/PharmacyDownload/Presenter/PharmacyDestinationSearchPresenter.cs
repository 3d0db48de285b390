/*
 * Backs the pharmacy destination search view. SearchForPharmacies queries pharmacy master entries
 * and trims them to the max-rows preference, warning through the view when it does.
 * PatientDefaultPharmType reports whether a pharmacy is one of the patient's default pharmacies,
 * using a patient pharmacy record fetched once and cached in the model. The data helpers come from
 * virtual factory methods called in the constructor, so a subclass can supply other
 * implementations.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Dialogs.PharmacyDownload.Model;
using GalraNo.Dialogs.PharmacyDownload.View;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.Data.Medication.Preference;

namespace GalraNo.Dialogs.PharmacyDownload.Presenter
{
    public class PharmacyDestinationSearchPresenter
    {
        public enum RoutingAgentTypes
        {
            Manual = 0,
            Surescripts = 1,
            Emdeon = 2
        }

        private readonly IView _view;

        private readonly string _sPatientId;
        private readonly string _sPracticeId;
        private readonly IPharmacyDataDbHelper _pharmacyDataDbHelper;
        private readonly IErxDbHelper _erxDbHelper;
        /// <summary>
        /// The model caches PatientPharmacies across calls for the life of this presenter.
        /// </summary>
        protected PharmacyDestinationSearchModel _model;

        public PharmacyDestinationSearchPresenter(IView view, string sPatientId, string sPracticeId)
        {
            _view = view;
            _sPatientId = sPatientId;
            _sPracticeId = sPracticeId;
            _pharmacyDataDbHelper = GetPharmacyDbHelper();
            _erxDbHelper = GetErxDbHelper();
            _model = new PharmacyDestinationSearchModel();
        }


        public IEnumerable<PharmacyData> SearchForPharmacies(DestinationPharmacySearchParams searchParams)
        {
            var pharmacies = _pharmacyDataDbHelper.GetFilteredPharmacyMasterEntries(searchParams);
            var maxRows = PreferenceLoader.GetMaxRowsPreference();
            // A max-rows preference of zero or less disables trimming.
            if (maxRows > 0 && pharmacies.Count() > maxRows)
            {
                _view.ShowMessageToUser(string.Format("Search returned {0} items. Only the first {1} will be displayed. Change your filtering criteria and try again.", pharmacies.Count, maxRows)
                    , "Max Results Exceeded", MessageBoxIcon.Error);
                // Keeps only the first maxRows entries. For example, 250 results with a limit of
                // 100 show the message and then remove 150 entries starting at index 100.
                pharmacies.RemoveRange(maxRows, pharmacies.Count - maxRows);
            }
            return pharmacies;
        }

        public PharmacyData.DefaultPharmacyTypeEnum PatientDefaultPharmType(PharmacyData pd)
        {
            // Without a patient id, this returns None and no database call is made.
            if (string.IsNullOrEmpty(_sPatientId)) return PharmacyData.DefaultPharmacyTypeEnum.None;

            // The patient's pharmacy record is loaded on the first call only; later calls reuse
            // it.
            if (_model.PatientPharmacies == null)
            {
                _model.PatientPharmacies = _erxDbHelper.GetPatientPharmacy(_sPatientId, _sPracticeId);
            }

            // Slots are checked in order Retail, Other, MailOrder, and the first match wins. So an
            // id stored in two slots reports the earlier one.
            if (_model.PatientPharmacies.PharmacyId1.Equals(pd.PharmacyID))
                return PharmacyData.DefaultPharmacyTypeEnum.Retail;

            if (_model.PatientPharmacies.PharmacyId2.Equals(pd.PharmacyID))
                return PharmacyData.DefaultPharmacyTypeEnum.Other;

            if (_model.PatientPharmacies.PharmacyIdMailOrder.Equals(pd.PharmacyID))
                return PharmacyData.DefaultPharmacyTypeEnum.MailOrder;

            return PharmacyData.DefaultPharmacyTypeEnum.None;

        }

        /// <summary>
        /// Called from the constructor. Overriding this and GetErxDbHelper lets a subclass
        /// substitute the helpers.
        /// </summary>
        protected virtual IPharmacyDataDbHelper GetPharmacyDbHelper()
        {
            return PharmacyDataDbHelper.Instance;
        }

        protected virtual IErxDbHelper GetErxDbHelper()
        {
            return new ErxDbHelper();
        }
    }
}
