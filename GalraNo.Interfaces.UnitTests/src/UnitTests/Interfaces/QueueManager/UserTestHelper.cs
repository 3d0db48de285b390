/*
 * A hand-written IUser fake for controller tests. Its constructor chain fills anything left out
 * with empty ids, a Successful change status and a default enterprise name.
 * ChangePracticeReturnSuccess records the new practice id and counts calls so tests can inspect
 * them afterwards.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    public class UserTestHelper: IUser
    {
        public UserTestHelper()
            :this(string.Empty, string.Empty, string.Empty, ChangePracticeStatus.Successful, "Sample Medical Group")
        { }

        public UserTestHelper(string userId)
            :this(userId, string.Empty, string.Empty, ChangePracticeStatus.Successful, "Sample Medical Group")
        { }

        public UserTestHelper(string userId, string enterpriseId, string practiceId)
            :this(userId, enterpriseId, practiceId, ChangePracticeStatus.Successful, "Sample Medical Group")
        { }
        /// <summary>
        /// Every shorter constructor ends here. The status given is what every later change call
        /// will report.
        /// </summary>
        public UserTestHelper(string userId, string enterpriseId, string practiceId, ChangePracticeStatus changeReturnStatus, 
            string enterpriseName = "Sample Medical Group")
        {
            this.UserId = userId;
            this.EnterpriseId = enterpriseId;
            this.PracticeId = practiceId;
            this.ChangeReturnStatus = changeReturnStatus;
            this.ChangePracticeCallCount = 0;
            this.enterpriseName = enterpriseName;
        }

        private ChangePracticeStatus ChangeReturnStatus { get; set; }
        public int ChangePracticeCallCount { get; set; }
        private string enterpriseName;

        public string UserId { get; private set; }
        public string PracticeId { get; private set; }
        /// <summary>
        /// Never assigned by the fake itself, so it stays null unless the code under test sets it.
        /// </summary>
        public string PracticeName { get; set; }
        public string EnterpriseId { get; private set; }
        public string EnterpriseName { get { return this.enterpriseName; } }
        public IUserPermissions Permissions { get; set; }

        /// <summary>
        /// Stores the id and counts the call before returning. The practice id is updated even when
        /// the configured status is Error, and the same status is returned whatever id is passed.
        /// </summary>
        public ChangePracticeReturnStatus ChangePracticeReturnSuccess(string practiceId)
        {
            this.PracticeId = practiceId;
            this.ChangePracticeCallCount += 1;
            return new ChangePracticeReturnStatus() { Status = this.ChangeReturnStatus };
        }
    }
}
