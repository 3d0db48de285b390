/*
 * Contract for reloading the batch list; it takes no input and returns nothing.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public interface IRefreshBatchGridBL
    {
        void RefreshBatches();
    }
}
