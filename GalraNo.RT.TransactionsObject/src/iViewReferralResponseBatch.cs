/*
 * Contract matching iNewReferralResponseBatch member for member. TransactionGUID is a string while
 * BatchId is a System.Guid, so code moving identifiers between the two must parse or format them.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iViewReferralResponseBatch
    {
        ISA ISA { get; set; }
        GS GS { get; set; }
        GE GE { get; set; }
        IEA IEA { get; set; }
        InterchangeAcknowledgment InterchangeAcknowledgment { get; set; }
        InterchangeDeliveryNotice InterchangeDeliveryNotice { get; set; }
        string X12 { get; set; }
        string RTSTransactionID { get; set; }
        string TransactionDate { get; set; }
        string TransactionTime { get; set; }
        string TransactionGUID { get; set; }
        System.Guid BatchId { get; set; }
        string XML { get; }
    }
}
