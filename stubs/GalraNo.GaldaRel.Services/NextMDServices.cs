// Stand-in for the patient portal's COM entry class GalraNo.NextMD.NextMDServices (part 011, which does not build yet),
// with the calls of the patient-education browser (108) and of person lookup's portal menu (094). No portal is configured on this machine, so it does what the
// real class does then: SetSession keeps the ids and SendPatientEducation sends nothing.
namespace GalraNo.NextMD
{
    public sealed class NextMDServices
    {
        private string m_LastUserId = string.Empty;
        private string m_LastEnterpriseId = string.Empty;
        private string m_LastPracticeId = string.Empty;
        private string m_LastProvider = string.Empty;
        private string m_LastLocation = string.Empty;

        public void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId)
        {
            m_LastUserId = emrUserId;
            m_LastEnterpriseId = emrEnterpriseId;
            m_LastPracticeId = emrPracticeId;
            m_LastProvider = emrProviderId;
            m_LastLocation = emrLocationId;
        }

        /// <summary>Sends a patient-education handout to the patient's portal account; with no portal configured, nothing is sent.</summary>
        public void SendPatientEducation(string patientId, string docId)
        {
        }
        // Calls of person lookup's portal menu (094). With no portal configured nothing is enrolled,
        // locked, exported or sent; IsNextMDConfigured tells the callers so and they hide the menu.
        public void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId)
        {
            SetSession(emrUserId, emrEnterpriseId, emrPracticeId, string.Empty, string.Empty);
        }

        public bool IsNextMDConfigured()
        {
            return false;
        }

        public bool Enroll(string id)
        {
            return false;
        }

        public bool IsEnrolled(string personId)
        {
            return false;
        }

        public void LockAccount(string id)
        {
        }

        public void UnlockAccount(string id)
        {
        }

        public void ExportTemplate(string id)
        {
        }

        public void ImportTemplate()
        {
        }

        public void RevokeTemplate(string patientId)
        {
        }

        public void SendMessageWithCurrentPatient()
        {
        }
    }
}
