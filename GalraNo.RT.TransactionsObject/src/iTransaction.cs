/*
 * Contract for shared transaction settings: string identifiers, an int Error, a Batch flag kept
 * beside a string BatchID, a TransactionType, a ClearinghouseCollection and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iTransaction
    {
        int Error { get; set; }
        string UserId { get; set; }
        string UserName { get; set; }
        string PracticeId { get; set; }
        string BillingAccountID { get; set; }
        bool Batch { get; set; }
        string BatchID { get; set; }
        TransactionType TransactionType { get; set; }
        ClearinghouseCollection Clearinghouses { get; set; }
        string XML { get; }
        string Version { get; set; }
    }
}
