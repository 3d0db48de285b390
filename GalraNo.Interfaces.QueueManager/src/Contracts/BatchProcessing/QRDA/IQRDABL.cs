/*
 * Contract for creating a new QRDA batch and reporting the outcome as a CreateNewBatchResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA
{
    public interface IQRDABL
    {
        CreateNewBatchResult CreateNewQRDA();
    }
}
