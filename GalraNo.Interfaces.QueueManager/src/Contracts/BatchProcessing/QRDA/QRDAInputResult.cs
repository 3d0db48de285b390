/*
 * Holds the user's QRDA batch choices. FromDate and ToDate are kept as strings and copied as they
 * are into the QRDA parameter XML.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA
{
    public class QRDAInputResult
    {
        public bool IsCancelled { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string AgentName { get; set; }
        public string BatchName { get; set; }
        public string UserId { get; set; }
        public string FromDate { get; set; }
        public string ToDate { get; set; }
    }
}
