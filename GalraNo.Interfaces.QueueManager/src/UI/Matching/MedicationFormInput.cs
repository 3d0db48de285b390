/*
 * Shows the medication matching dialog for the queue manager and converts its outcome into a
 * MedicationInputResult. The result is Cancelled, Matched with a Medication built from the form's
 * selected name, NDC id and unit, or Error with the exception text, which is also logged.
 * MedicationResultID is a plain holder for four medication strings.
 */
using System;

using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// A mutable holder whose four strings start as empty strings rather than null; the
    /// parameterless constructor leaves them that way.
    /// </summary>
    class MedicationResultID
    {
        private string medId = String.Empty;
        private string gcnSeqNo = String.Empty;
        private string medicationName = String.Empty;
        private string unit = String.Empty;

        public MedicationResultID()
        {
        }

        public MedicationResultID (string theMedId, string theGcnSeqNo, string theName, string theUnit)
        {
            medId = theMedId;
            gcnSeqNo = theGcnSeqNo;
            medicationName = theName;
            unit = theUnit;
        }

        public string MedId
        {
            get { return medId; }
            set { medId = value; }
        }

        public string GcnSeqNo
        {
            get { return gcnSeqNo; }
            set { gcnSeqNo = value; }
        }

        public string MedicationName
        {
            get { return medicationName; }
            set { medicationName = value; }
        } 

        public string MedicationUnit
        {
            get { return unit; }
            set { unit = value; }
        }
    }

    class MedicationFormInput : IMedicationInput	
    {
        /// <summary>
        /// The same settings object is handed to every form this instance creates, so window state
        /// carries from one dialog to the next.
        /// </summary>
        private FormSetting settings;
        
        public MedicationFormInput(FormSetting settings)
        {
            this.settings = settings;
        }

        public MedicationInputResult GetMedicationInput()
        {
            try
            {
                MatchMedicationForm form = new MatchMedicationForm();
                form.FormSettings = settings;

                bool selected = form.ShowDialog() == System.Windows.Forms.DialogResult.OK;

                // A null NDC id counts as a cancel even after OK, so Matched always carries a
                // non-null NdcID.
                if (!selected || form.SelectedMedicationNDCID == null)
                {
                	return new MedicationInputResult() { Type = MatchInputType.Cancelled };
                }

                return new MedicationInputResult()
                {
                    Type = MatchInputType.Matched,
                    Input = new Medication()
                    { 
                        DrugName = form.SelectedMedicationName,
                        NdcID = form.SelectedMedicationNDCID,
                        Unit = form.SelectedMedicationUnit
                    }
                };
            }
            catch (Exception ex)
            {
                // Any exception, including one from creating or showing the form, is logged and
                // returned as an Error result instead of being thrown.
                Logger.Error ("MedicationFormInput.GetMedicationInput threw exception: " + ex);
                return new MedicationInputResult() { Type = MatchInputType.Error, Error = ex.ToString() };
            }
        }
    }
}
