/*
 * Builds a model Address from an HL7 address by reading its typed parts: street lines, city,
 * county, postal code, state and country. Only the first address-use value becomes the address
 * type. State and country objects are created only when their code is non-empty, so a blank value
 * leaves them null.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class AddressMapper: NullAwareMapper<AD, Address>
    {
        protected override Address MapInternal(AD source)
        {
            var res = new Address();
            // With no parts at all, an empty Address is returned and the use value is ignored,
            // even if it is present.
            if (source.Items.IsNullOrEmpty())
            {
                return res;
            }
            if (!source.use.IsNullOrEmpty())
            {
                res.AddressType = new AddressType(source.use[0]);
            }
            var items = source.Items.ToItemPartsLookup();
            // The same street-line parts feed both fields: StreetAddress1 takes the first,
            // StreetAddress2 takes whatever SecondOrDefault yields.
            res.StreetAddress1 = items[typeof(adxpstreetAddressLine)].FirstOrDefault();
            res.StreetAddress2 = items[typeof(adxpstreetAddressLine)].SecondOrDefault();
            res.City = items[typeof (adxpcity)].FirstOrDefault();
            res.County = items[typeof (adxpcounty)].FirstOrDefault();
            res.PostalCode = items[typeof (adxppostalCode)].FirstOrDefault();
            var stateCode = items[typeof (adxpstate)].FirstOrDefault();
            if (!stateCode.IsNullOrEmpty())
            {
                res.StateOrProvince = new StateOrProvince(stateCode);
            }
            var countryCode = items[typeof (adxpcountry)].FirstOrDefault();
            if (!countryCode.IsNullOrEmpty())
            {
                res.Country = new Country(countryCode);
            }
            return res;
        }
    }
}
