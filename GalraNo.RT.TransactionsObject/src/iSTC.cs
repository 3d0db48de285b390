/*
 * Contract of settable strings and three C043 composites plus read-only XML. The numbered Date,
 * MonetaryAmount and HealthCareClaimStatus members are separate slots rather than a collection,
 * and amounts are text.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSTC
    {
        C043 HealthCareClaimStatus1 { get; set; }
        string Date1 { get; set; }
        string ActionCode { get; set; }
        string MonetaryAmount1 { get; set; }
        string MonetaryAmount2 { get; set; }
        string Date2 { get; set; }
        string PaymentMethodCode { get; set; }
        string Date3 { get; set; }
        string CheckNumber { get; set; }
        C043 HealthCareClaimStatus2 { get; set; }
        C043 HealthCareClaimStatus3 { get; set; }
        string FreeFormMessageText { get; set; }
        string XML { get; }
    }
}
