/*
 * Contract for one transaction: ST, BHT, the 2000A loop and SE objects, raw X12 text, an X12Error
 * collection, a Guid and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iReferralTransaction
    {
        ST ST { get; set; }
        BHT BHT { get; set; }
        LOOP_278_2000A Loop_2000A { get; set; }
        SE SE { get; set; }
        string NgPayerId { get; set; }
        X12Collection<X12Error> X12Errors { get; set; }
        System.Guid TransactionGuid { get; set; }
        string X12 { get; set; }
        string XML { get; }
    }
}
