/*
 * Plain user record with IDs, name parts, login, privacy level and a deleted flag. It carries no
 * Column attributes, so DataObjectReflectionHelper has no column names for it.
 */
using GalraNo.Data;

namespace GalraNo.EMR.Contracts
{
    public class UserContract
    {
        public string EnterpriseId
        { get; set; }

        public string PracticeId
        { get; set; }

        public int UserId
        { get; set; }

        public string LastName
        { get; set; }

        public string FirstName
        { get; set; }

        public string MiddleInitial
        { get; set; }

        public string UserName
        { get; set; }

        public string Credentials
        { get; set; }

        public string LoginId
        { get; set; }

        public int PrivacyLevel
        { get; set; }

        public bool IsDeleted
        { get; set; }
    }
}
