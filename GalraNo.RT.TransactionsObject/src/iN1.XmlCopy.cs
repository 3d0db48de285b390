/*
 * Contract of six settable strings plus read-only XML; EntityIdentifierCode2 is a separate
 * property from EntityIdentifierCode.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iN1
    {
        string EntityIdentifierCode { get; set; }
        string Name { get; set; }
        string IdentificationCodeQualifier { get; set; }
        string IdentificationCode { get; set; }
        string EntityRelationshipCode { get; set; }
        string EntityIdentifierCode2 { get; set; }
        string XML { get; }
    }
}
