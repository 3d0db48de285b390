/*
 * Contract of four settable strings plus read-only XML; the two ReferenceIdentification members
 * are separate slots.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iTRN
    {
        string TraceTypeCode { get; set; }
        string ReferenceIdentification1 { get; set; }
        string OriginatingCompanyIdentifier { get; set; }
        string ReferenceIdentification2 { get; set; }
        string XML { get; }
    }
}
