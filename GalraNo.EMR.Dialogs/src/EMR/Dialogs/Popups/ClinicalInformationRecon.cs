/*
 * Opens the clinical information reconciliation dialog for one patient, then sends window messages
 * to the host window so it refreshes. The constructor turns the requested display into a
 * reconciliation type, builds the ReconLauncher with that type, and stores the patient and context
 * ids. ShowDialog checks the patient id and passes every stored value to the launcher. Afterwards
 * it refreshes the host and clears both the launcher and the parent handle. ShowOldDialog uses the
 * same stored launcher and refresh without checking the patient id.
 */
using System;
using System.Windows.Forms;
using GalraNo.Util;
using GalraNo.Hie.Discrete.UI;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class ClinicalInformationRecon
    {
        /// <summary>
        /// This window receives the refresh messages. IntPtr.Zero means no refresh messages are
        /// sent.
        /// </summary>
        private IntPtr _mfcParentHandle = IntPtr.Zero;
        private ReconLauncher _reconLauncher;
        public string PatientId { get; private set; }
        public string EnterpriseId { get; private set; }
        public string PracticeId { get; private set; }
        public string LocationId { get; private set; }
        public string ProviderId { get; private set; }
        public string UserId { get; private set; }
        public string ExternalDocumentId { get; private set; }
        /// <summary>
        /// This is the only id with a public setter. The constructor resets it to Guid.Empty, so a
        /// caller that wants to pass a document sets it after construction and before ShowDialog.
        /// </summary>
        public Guid DocumentId { get; set; }
        public bool ReadOnlyMode { get; private set; }

        /// <summary>
        /// Passes null as the external document id to the full constructor.
        /// </summary>
        public ClinicalInformationRecon(IntPtr hwndParent,
                                        DisplayEnum display,
                                        string sPatientId,
                                        string sEnterpriseId,
                                        string sPracticeId,
                                        string sLocationId,
                                        string sProviderId,
                                        string sUserId,
                                        bool bIsReadOnlyMode)
            : this(hwndParent, display, sPatientId, sEnterpriseId, sPracticeId, sLocationId, sProviderId, sUserId, null, bIsReadOnlyMode) {}


        public ClinicalInformationRecon(IntPtr hwndParent,
                                        DisplayEnum display,
                                        string sPatientId,
                                        string sEnterpriseId,
                                        string sPracticeId,
                                        string sLocationId,
                                        string sProviderId,
                                        string sUserId,
                                        string sExternalDocumentId,
                                        bool bIsReadOnlyMode)
        {
            _mfcParentHandle = hwndParent;

            ClinicalInfoReconType_Enum type = ClinicalInfoReconType_Enum.All;

            // Each specific display picks its matching type; for example, Diagnosis becomes
            // DiagnosisCodes. All and any unlisted value fall through to All.
            switch (display)
            {
                case DisplayEnum.Allergies:
                    type = ClinicalInfoReconType_Enum.Allergies;
                    break;
                case DisplayEnum.Medications:
                    type = ClinicalInfoReconType_Enum.Medications;
                    break;
                case DisplayEnum.Problems:
                    type = ClinicalInfoReconType_Enum.Problems;
                    break;
                case DisplayEnum.Diagnosis:
					type = ClinicalInfoReconType_Enum.DiagnosisCodes;
                    break;
				case DisplayEnum.Procedures:
				    type = ClinicalInfoReconType_Enum.Procedures;
				    break;
                case DisplayEnum.All:
                default:
                    type = ClinicalInfoReconType_Enum.All;
                    break;
            }

            // The launcher is bound to the chosen type here, and the type is not changed later.
            _reconLauncher = new ReconLauncher(type);

            PatientId = sPatientId;
            PracticeId = sPracticeId;
            EnterpriseId = sEnterpriseId;
            LocationId = sLocationId;
            ProviderId = sProviderId;
            UserId = sUserId;
            ExternalDocumentId = sExternalDocumentId;
            DocumentId = Guid.Empty;
            ReadOnlyMode = bIsReadOnlyMode;
        }

        public void ShowDialog()
        {
            // A null or empty patient id shows a message and skips both the launch and the
            // refreshes.
            if(CheckPatientId(PatientId))
            {
                _reconLauncher.ShowDialog(PatientId, EnterpriseId, PracticeId, LocationId, ProviderId, UserId, 
                    ExternalDocumentId, DocumentId, ReadOnlyMode);
                // The refresh runs after the launcher's ShowDialog returns, while the parent
                // handle is still set. If the handle were cleared first, both refresh helpers
                // would send nothing.
                RefreshGuiElements();

                _reconLauncher = null;
                _mfcParentHandle = IntPtr.Zero;
            }
        }

        public void ShowOldDialog()
        {
            // Only the patient and context ids are passed. The external document id, document id
            // and read-only flag are not used here.
            _reconLauncher.ShowOldDialog(PatientId, EnterpriseId, PracticeId, LocationId, ProviderId, UserId);
            RefreshGuiElements();
        }


        /// <summary>
        /// Returns true for any non-empty string, including whitespace only.
        /// </summary>
        public bool CheckPatientId(string patientId)
        {
            if (String.IsNullOrEmpty(patientId))
            {
                MessageBox.Show("Please select a patient before running the Clinical Reconciliation", "Invalid Patient ID", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            return true;
        }

        private void RefreshGuiElements()
        {
            RefreshEncounterList();
            RefreshPatientInfoBar();
        }

        private void RefreshEncounterList()
        {
            // The message is sent only when a parent handle is held. Its message and parameter
            // values are fixed constants.
            if (_mfcParentHandle != IntPtr.Zero)
            {
                LibWrapper.SendMessage(_mfcParentHandle, 1125, 1374, 0);
            }
        }

        private void RefreshPatientInfoBar()
        {
            // The four messages are sent one after another, with the same parameters, whenever a
            // parent handle is held.
            if (_mfcParentHandle != IntPtr.Zero)
            {
                LibWrapper.SendMessage(_mfcParentHandle, 1777, 0, 1);
                LibWrapper.SendMessage(_mfcParentHandle, 1778, 0, 1);
                LibWrapper.SendMessage(_mfcParentHandle, 1779, 0, 1);
                LibWrapper.SendMessage(_mfcParentHandle, 1781, 0, 1);
            }
        }
    }
}
