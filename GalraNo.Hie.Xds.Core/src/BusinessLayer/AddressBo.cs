/*
 * Holds a postal address as five settable strings. The constructors only copy their arguments into
 * the properties and check nothing, so any value may be null or empty.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class AddressBo
    {
        public AddressBo()
        {
            
        }
        public AddressBo(string addressLine, string city, string state, string zipCode, string country)
        {
            AddressLine = addressLine;
            City = city;
            State = state;
            ZipCode = zipCode;
            Country = country;
        }

        /// <summary>
        /// Country is not set by this constructor, so it stays null unless it is assigned later.
        /// </summary>
        public AddressBo(string addressLine, string city, string state, string zipCode)
        {
            AddressLine = addressLine;
            City = city;
            State = state;
            ZipCode = zipCode;
        }

        public string AddressLine { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public string Country { get; set; }
    }
}
