/*
 * Converts a model Address into an HL7 AD value. The address type's code becomes use, and each
 * filled-in part becomes one typed ADXP entry, in a fixed order.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using System.Collections.Generic;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;

    /// <summary>
    /// The order of parts in Items follows the calls in MapInternal, so reordering those calls
    /// changes the order of the output elements.
    /// </summary>
    public class ADMapper : NullAwareMapper<Address, AD>
    {
        /// <summary>
        /// The address use is only written when the address type and its coded name are present.
        /// </summary>
        protected override AD MapInternal(Address source)
        {
            var ad = new AD
                {
                    use = source.AddressType != null && source.AddressType.CodeName != null
                        ? new[] { source.AddressType.CodeName.Code }
                        : null,
                };

            var addressParts = new List<ADXP>();
            
            // Each street line becomes its own adxpstreetAddressLine entry; an empty second line
            // adds nothing, so a one-line address yields one entry.
            SetAddressItem<adxpstreetAddressLine>(addressParts, source.StreetAddress1);
            SetAddressItem<adxpstreetAddressLine>(addressParts, source.StreetAddress2);
            
            SetAddressItem<adxpcity>(addressParts, source.City);
            SetAddressItem<adxppostalCode>(addressParts, source.PostalCode);
            // State and country are coded values, so only their code is written, and a missing
            // CodeName skips the part.
            if (source.StateOrProvince != null && source.StateOrProvince.CodeName != null)
                SetAddressItem<adxpstate>(addressParts, source.StateOrProvince.CodeName.Code);
            SetAddressItem<adxpcounty>(addressParts, source.County);
            if (source.Country != null && source.Country.CodeName != null)
                SetAddressItem<adxpcountry>(addressParts, source.Country.CodeName.Code);

            // Items is set even when no part was added, giving an empty array rather than null.
            ad.Items = addressParts.ToArray();

            return ad;
        }

        /// <summary>
        /// Adds one part of type T carrying the text, and skips null or empty strings so blank
        /// fields leave no empty element.
        /// </summary>
        private void SetAddressItem<T>(List<ADXP> addressParts, string addressItem) where T : ADXP, new()
        {
            if (addressItem.IsNullOrEmpty())
            {
                return;
            }

            addressParts.Add(new T { Text = new[] { addressItem } });
        }
        
    }
}
