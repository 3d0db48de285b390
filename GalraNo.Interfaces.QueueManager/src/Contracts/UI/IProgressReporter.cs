/*
 * Reports progress as a percentage complete, with calls to reset and to mark completion.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface IProgressReporter
    {
        void Reset();

        void SetAsComplete();

        void UpdateProgress(int percentComplete);
    }
}
