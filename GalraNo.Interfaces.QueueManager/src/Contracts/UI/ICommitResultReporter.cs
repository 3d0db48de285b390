/*
 * Shows the user the CommitResult of a finished commit.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface ICommitResultReporter
    {
        void ReportResult(CommitResult result);
    }
}
