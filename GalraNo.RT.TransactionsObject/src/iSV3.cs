/*
 * Contract with three composites, C003, C006 and C004, plus eight settable strings and read-only
 * XML. Quantity and MonetaryAmount are text, so numeric use needs parsing.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSV3
    {
        C003 CompositeMedicalProcedureIdentifier { get; set; }
        string MonetaryAmount { get; set; }
        string FacilityCodeValue { get; set; }
        C006 OralCavityDesignation { get; set; }
        string ProsthesisCrownOrInlayCode { get; set; }
        string Quantity { get; set; }
        string Description { get; set; }
        string CopayStatusCode { get; set; }
        string ProviderAgreementCode { get; set; }
        string YesNoConditionOrResponseCode { get; set; }
        C004 CompositeDiagnosisCodePointer { get; set; }
        string XML { get; }
    }
}
