/*
 * Asks whether to proceed when starting, given a record count, and when finishing; Preview takes a
 * count.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public interface IQualityReportingProceedInput
    {
        ProceedStatus GetStartInput(int recordCount);

        ProceedStatus GetFinishInput();

        void Preview(int count);
    }
}
