/*
 * Holds the count of entries deleted by a commit-delete action, starting at zero.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class CommitDeleteResult
    {
        public CommitDeleteResult()
        {
            DeletedCount = 0;
        }
        public int DeletedCount { get; set; }
    }
}
