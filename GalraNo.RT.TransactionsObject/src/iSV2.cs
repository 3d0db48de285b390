/*
 * Contract with one C003 composite, nine settable strings and read-only XML. Quantity, UnitRate
 * and both monetary amounts are strings, so numeric work needs parsing first.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSV2
    {
        string ProductServiceId { get; set; }
        C003 CompositeMedicalProcedureIdentifier { get; set; }
        string MonetaryAmount { get; set; }
        string UnitOrBasisForMeasurementCode { get; set; }
        string Quantity { get; set; }
        string UnitRate { get; set; }
        string MonetaryAmount2 { get; set; }
        string YesNoConditionOrResponseCode { get; set; }
        string NursingHomeResidentialStatusCode { get; set; }
        string LevelOfCareCode { get; set; }
        string XML { get; }
    }
}
