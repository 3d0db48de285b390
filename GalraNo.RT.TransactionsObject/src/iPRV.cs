/*
 * Contract of five settable strings and read-only XML; ProviderSpecialtyInformation alone is an
 * object, of type C035, not text.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iPRV
    {
        string ProviderCode { get; set; }
        string ReferenceIdentificationQualifier { get; set; }
        string ReferenceIdentification { get; set; }
        string StateOrProvinceCode { get; set; }
        C035 ProviderSpecialtyInformation { get; set; }
        string ProviderOrganizationCode { get; set; }
        string XML { get; }
    }
}
