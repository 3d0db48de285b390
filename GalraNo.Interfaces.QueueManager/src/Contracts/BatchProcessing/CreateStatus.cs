/*
 * Outcomes of creating a batch, including cancellation and the case of no patients.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public enum CreateStatus
    {
        Created,
        Error,
        Cancelled,
        ZeroPatients
    }
}
