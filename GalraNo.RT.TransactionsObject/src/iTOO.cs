/*
 * Contract with two settable strings, a C005 composite and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iTOO
    {
        string CodeListQualifierCode { get; set; }
        string IndustryCode { get; set; }
        C005 ToothSurface { get; set; }
        string XML { get; }
    }
}
