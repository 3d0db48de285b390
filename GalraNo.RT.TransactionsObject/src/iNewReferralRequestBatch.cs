/*
 * Contract for a request batch holding ISA, GS, GE and IEA objects, raw X12 text, a string date
 * and time, a Guid BatchId and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iNewReferralRequestBatch
    {
        ISA ISA { get; set; }
        GS GS { get; set; }
        GE GE { get; set; }
        IEA IEA { get; set; }
        string X12 { get; set; }
        string RTSTransactionID { get; set; }
        string TransactionDate { get; set; }
        string TransactionTime { get; set; }
        string XML { get; }
        System.Guid BatchId { get; set; }
    }
}
