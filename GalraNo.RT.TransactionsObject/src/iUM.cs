/*
 * Contract of eight settable strings and two composites, C023 and C024, plus read-only XML. Every
 * code is plain text, so this contract places no limit on which values are accepted.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iUM
    {
        string RequestCategoryCode { get; set; }
        string CertificationTypeCode { get; set; }
        string ServiceTypeCode { get; set; }
        C023 HealthCareServiceLocationInformation { get; set; }
        C024 RelatedCausesInformation { get; set; }
        string LevelOfServiceCode { get; set; }
        string CurrentHealthConditionCode { get; set; }
        string PrognosisCode { get; set; }
        string ReleaseOfInformationCode { get; set; }
        string DelayReasonCode { get; set; }
        string XML { get; }
    }
}
