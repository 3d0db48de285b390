/*
 * Reports whether automatic refresh is currently switched on.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public interface IRefreshStatusReporter
    {
        void UpdateRefreshStatus(bool autoUpdateOn);
    }
}
