/*
 * Filter for the batch grid: show only running batches, or all of them.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public enum BatchGridFilter
    {
        Running,
        All
    }
}
