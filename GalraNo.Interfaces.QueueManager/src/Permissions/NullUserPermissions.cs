/*
 * Stands in for permissions when there is no user. Its ids and names are empty strings, and every
 * permission flag is false.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    public class NullUserPermissions : IUserPermissions
    {
        public string UserId
        {
            get { return string.Empty; }
        }

        public string PracticeId
        {
            get { return string.Empty; }
        }
        public string PracticeName
        {
            get { return string.Empty; }
        }

        public string EnterpriseId
        {
            get { return string.Empty; }
        }

        public bool Add
        {
            get { return false; }
        }

        public bool Delete
        {
            get { return false; }
        }

        public bool View
        {
            get { return false; }
        }

        public bool Update
        {
            get { return false; }
        }

        public bool ViewOrphaned
        {
            get { return false; }
        }

        public bool BatchExport
        {
            get { return false; }
        }

        public bool AllowOrphan
        {
            get { return false; }
        }

        /// <summary>
        /// Ignores practiceId and returns a new result with Error status each time, so a practice
        /// change never reports success.
        /// </summary>
        public ChangePracticeReturnStatus ChangePracticeReturnSuccess(string practiceId)
        {
            return new ChangePracticeReturnStatus()
                       {
                           Status = ChangePracticeStatus.Error
                       };
        }
    }
}
