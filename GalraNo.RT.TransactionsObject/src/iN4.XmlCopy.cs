/*
 * Contract of seven settable location strings plus read-only XML; ZipOrPostalCode is a string, so
 * leading zeros survive.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iN4
    {
        string CityName { get; set; }
        string StateOrProvinceCode { get; set; }
        string ZipOrPostalCode { get; set; }
        string CountryCode { get; set; }
        string LocationQualifier { get; set; }
        string LocationIdentifier { get; set; }
        string CountrySubdivisionCode { get; set; }
        string XML { get; }
    }
}
