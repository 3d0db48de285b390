/*
 * Declares the single input step used for quality reporting.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public interface IQualityReportingInput
    {
        void GetInput();
    }
}
