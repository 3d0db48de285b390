/*
 * Fixed agent type strings for the QRDA export web service and the CCD export file.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public class BatchProcessingConstants
    {
        public static readonly string QRDAAgentType = "QRDA Export Webservice";

        public static readonly string BatchExportAgentType = "CCD Export File";
    }
}
