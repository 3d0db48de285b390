/*
 * Contract of twelve settable name and identifier strings plus read-only XML.
 * EntityIdentifierCode2 and NameLastOrOrganizationName2 are declared separately from
 * EntityIdentifierCode and Name, so code reading one pair cannot assume the other is filled.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iNM1
    {
        string EntityIdentifierCode { get; set; }
        string EntityTypeQualifier { get; set; }
        string Name { get; set; }
        string FirstName { get; set; }
        string MiddleName { get; set; }
        string NamePrefix { get; set; }
        string NameSuffix { get; set; }
        string IdentificationCodeQualifier { get; set; }
        string IdentificationCode { get; set; }
        string EntityRelationshipCode { get; set; }
        string EntityIdentifierCode2 { get; set; }
        string NameLastOrOrganizationName2 { get; set; }
        string XML { get; }
    }
}
