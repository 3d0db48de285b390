/*
 * Wraps an injected quality-reporting input source: the constructor refuses a null input, and
 * GenerateQRDA does nothing but call GetInput on it. Both the input and its reading are left to
 * the interface's implementation.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class AppQualityReportingBL : IAppQualityReportingBL
    {
        public AppQualityReportingBL(IQualityReportingInput qualityReportingInput)
        {
            if (qualityReportingInput == null)
            {
                throw new System.ArgumentNullException("IqualityReportingInput");
            }
            Input = qualityReportingInput;
        }

        private IQualityReportingInput Input { get; set; }

        public void GenerateQRDA()
        {
            Input.GetInput();
        }
    }
}
