/*
 * Contract pairing a FunctionalAcknowledgment and an ImplementationAcknowledgment with a Guid
 * TransactionGuid and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iNewReferralResponse
    {
        FunctionalAcknowledgment FunctionalAcknowledgment { get; set; }
        ImplementationAcknowledgment ImplementationAcknowledgment { get; set; }
        string XML { get; }
        System.Guid TransactionGuid { get; set; }
    }
}
