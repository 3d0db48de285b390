/*
 * Contract with two composite members, C003 and C004, and nineteen settable strings, plus
 * read-only XML. Monetary amounts and quantity are strings, so formatting and parsing fall to
 * callers. The numbered YesNoConditionOrResponseCode and MonetaryAmount members are independent
 * slots, not a collection, so each must be set by name.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSV1
    {
        C003 CompositeMedicalProcedureIdentifier { get; set; }
        string MonetaryAmount { get; set; }
        string UnitOrBasisForMeasurementCode { get; set; }
        string Quantity { get; set; }
        string FacilityCodeValue { get; set; }
        string ServiceTypeCode { get; set; }
        C004 CompositeDiagnosisCodePointer { get; set; }
        string MonetaryAmount2 { get; set; }
        string YesNoConditionOrResponseCode { get; set; }
        string MultipleProcedureCode { get; set; }
        string YesNoConditionOrResponseCode2 { get; set; }
        string YesNoConditionOrResponseCode3 { get; set; }
        string ReviewCode { get; set; }
        string NationalOrLocalAssignedReviewValue { get; set; }
        string CopayStatusCode { get; set; }
        string HealthCareProfessionalShortageAreaCode { get; set; }
        string ReferenceIdentification { get; set; }
        string PostalCode { get; set; }
        string MonetaryAmount3 { get; set; }
        string LevelOfCareCode { get; set; }
        string ProviderAgreementCode { get; set; }
        string XML { get; }
    }
}
