/*
 * Converts an HL7 v3 AD element back into an address business object by grouping its items by
 * runtime type and taking the first text of each. An AD with no items yields an empty object whose
 * type code stays unset.
 */
using System;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	public class AddressBoMapper : NullAwareMapper<AD, AddressBo>
	{
		protected override AddressBo MapInternal(AD source)
		{
			var sut = new AddressBo();

			if (source.Items.IsNullOrEmpty())
			{
				return sut;
			}

			// A lookup returns an empty group for a missing type, so absent parts become null.
			// Both street lines come from one group, in document order.
			ILookup<Type, string> itemPartsLookup = GetItemPartsLookup(source.Items);
			sut.Address1 = itemPartsLookup[typeof(adxpstreetAddressLine)].FirstOrDefault();
			sut.Address2 = itemPartsLookup[typeof(adxpstreetAddressLine)].SecondOrDefault();
			sut.City = itemPartsLookup[typeof(adxpcity)].FirstOrDefault();
			sut.ZipCode = itemPartsLookup[typeof(adxppostalCode)].FirstOrDefault();
			sut.State = itemPartsLookup[typeof(adxpstate)].FirstOrDefault();
			sut.CountyCode = itemPartsLookup[typeof(adxpcounty)].FirstOrDefault();
			sut.CountryCode = itemPartsLookup[typeof(adxpcountry)].FirstOrDefault();

			sut.AddressTypeCode = !source.use.IsNullOrEmpty() ? source.use.ToList().FirstOrDefault() : null;

			return sut;
		}
		
		private ILookup<Type, string> GetItemPartsLookup<T>(T[] items) where T : ST
		{
			return items
				.ToLookup(t => t.GetType(), y => (y.Text ?? new String[] { }).FirstOrDefault());
		}
	}
}
