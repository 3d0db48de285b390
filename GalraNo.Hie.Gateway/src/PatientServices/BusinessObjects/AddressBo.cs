/*
 * Holds a postal address in the business-object layer, and IsEmpty reports whether every one of
 * its string fields is null or empty.
 */
#region Namespaces

using GalraNo.Hie.Core.Extensions;


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public class AddressBo
    {
        public string Address1 { get; set; }

        public string Address2 { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public string CountyCode { get; set; }

        public string CountryCode { get; set; }

        public string AddressTypeCode { get; set; }

        /// <summary>
        /// All eight fields are checked, so an address that holds only an AddressTypeCode still
        /// counts as not empty.
        /// </summary>
        public bool IsEmpty
        {
            get
            {
                return Address1.IsNullOrEmpty() && Address2.IsNullOrEmpty() && City.IsNullOrEmpty() && State.IsNullOrEmpty() && ZipCode.IsNullOrEmpty() && CountyCode.IsNullOrEmpty() && CountryCode.IsNullOrEmpty() && AddressTypeCode.IsNullOrEmpty();
            }
        }
    }
}
