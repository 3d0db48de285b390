/*
 * Two-way answer, Proceed or Cancel, returned by IQualityReportingProceedInput.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public enum ProceedStatus
    {
        Proceed, Cancel
    }
}
