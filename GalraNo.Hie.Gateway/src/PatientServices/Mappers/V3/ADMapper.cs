/*
 * Converts an address business object into an HL7 v3 AD element and returns null for an empty
 * address. The use code defaults to HP when no type code is given. Each non-empty part becomes one
 * ADXP item, so the item array holds only the parts that are present.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	public class ADMapper : NullAwareMapper<AddressBo, AD>
	{
		protected override AD MapInternal(AddressBo source)
		{
			if (source.IsEmpty)
			{
				return null;
			}

			var use = string.IsNullOrEmpty(source.AddressTypeCode) ? "HP" : source.AddressTypeCode;
			var ad = new AD() { use = new[] { use } };

			var addressParts = new List<ADXP>();

			// Parts are added in a fixed order: two street lines, city, postal code, state and
			// country. County is never emitted.
			SetAddressItem<adxpstreetAddressLine>(addressParts, source.Address1);
			SetAddressItem<adxpstreetAddressLine>(addressParts, source.Address2);
			SetAddressItem<adxpcity>(addressParts, source.City);
			SetAddressItem<adxppostalCode>(addressParts, source.ZipCode);
			if (!source.State.IsNullOrEmpty())
			{
				SetAddressItem<adxpstate>(addressParts, source.State);
			}

			if (!source.CountryCode.IsNullOrEmpty())
			{

				SetAddressItem<adxpcountry>(addressParts, source.CountryCode);
			}

			ad.Items = addressParts.ToArray();

			return ad;
		}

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
