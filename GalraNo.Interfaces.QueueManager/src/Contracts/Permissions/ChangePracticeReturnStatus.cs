/*
 * Result of a practice-change attempt, with optional error text. Status starts as Error, so any
 * other outcome has to be set explicitly.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public class ChangePracticeReturnStatus
    {
        public ChangePracticeReturnStatus()
        {
            Status = ChangePracticeStatus.Error;
        }

        public ChangePracticeStatus Status { get; set; }
        public string ErrorText { get; set; }
    }
}
