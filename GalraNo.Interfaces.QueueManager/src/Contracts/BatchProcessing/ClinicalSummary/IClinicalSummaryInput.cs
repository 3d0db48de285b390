/*
 * Contract for a source that supplies the options for a clinical summary batch.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary
{
    public interface IClinicalSummaryInput
    {
        IClinicalSummaryInputResult GetInput();
    }
}
