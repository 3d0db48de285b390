/*
 * Carries a session's user, practice, enterprise, object, patient, external-user and encounter
 * identifiers as public string fields.
 */
namespace GalraNo.Shared.AppAccess
{
    public class AppSessionInfo
    {
        public string UserId;
        public string PracticeId;
        public string EnterpriseId;
        public string ObjectId;
        public string PatientId;
        public string ExternalUserId;
        public string EncounterId;
    }
}
