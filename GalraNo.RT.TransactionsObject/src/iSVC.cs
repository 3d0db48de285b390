/*
 * Contract with two C003 composites and five settable strings plus read-only XML; the numbered
 * pairs are separate slots, not collections.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSVC
    {
        C003 CompositeMedicalProcedureIdentifier1 { get; set; }
        string MonetaryAmount1 { get; set; }
        string MonetaryAmount2 { get; set; }
        string ProductServiceId { get; set; }
        string Quantity1 { get; set; }
        C003 CompositeMedicalProcedureIdentifier2 { get; set; }
        string Quantity2 { get; set; }
        string XML { get; }
    }
}
