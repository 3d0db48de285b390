/*
 * Contract of nine settable strings plus read-only XML, ReportCopiesNeeded among them, so the copy
 * count is text and any arithmetic on it must parse it first.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iPWK
    {
        string ReportTransmissionCode { get; set; }
        string ReportTypeCode { get; set; }
        string ReportCopiesNeeded { get; set; }
        string EntityIdentifierCode { get; set; }
        string IdentificationCodeQualifier { get; set; }
        string IdentificationCode { get; set; }
        string Description { get; set; }
        string ActionsIndicated { get; set; }
        string RequestCategoryCode { get; set; }
        string XML { get; }
    }
}
