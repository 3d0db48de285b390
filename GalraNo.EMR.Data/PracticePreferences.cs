using GalraNo.EMR.Data.Common;

namespace GalraNo.EMR.Data
{
    /// <summary>The practice's diagnosis-screen preferences: the URLs of the external reference, clinical decision and patient-education sites.</summary>
    public class PracticePreferences
    {
        /// <summary>The resource modules of the practice preferences' resources tab (200), by which its tables are named.</summary>
        public enum ResourcesModules { Diagnosis, Procedure, Allergy, Medication, Lab }

        public string ExternalReferenceURL { get; private set; }
        public string ClinicalDecisionURL { get; private set; }
        public string ExternalPatientEducationURL { get; private set; }

        /// <summary>Reads the practice's values (practice_preferences).</summary>
        public void LoadDiagnosisPreferences(string practiceId)
        {
            PracticePreferencesDataAccess da = new PracticePreferencesDataAccess();
            ExternalReferenceURL = da.GetPracticePreference<string>("external_reference_url", practiceId) ?? string.Empty;
            ClinicalDecisionURL = da.GetPracticePreference<string>("clinical_decision_url", practiceId) ?? string.Empty;
            ExternalPatientEducationURL = da.GetPracticePreference<string>("external_patient_education_url", practiceId) ?? string.Empty;
        }
    }
}
