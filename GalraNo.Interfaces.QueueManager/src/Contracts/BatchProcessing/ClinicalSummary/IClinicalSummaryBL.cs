/*
 * Contract for creating a new clinical summary batch and reporting the outcome as a
 * CreateNewBatchResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary
{
    public interface IClinicalSummaryBL
    {
        CreateNewBatchResult CreateNewClinicalSummary();
    }
}
