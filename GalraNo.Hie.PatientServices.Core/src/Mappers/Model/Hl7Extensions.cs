/*
 * Extension helpers that turn HL7 identifier, address-part, name-part and device types into
 * business objects or plain strings for the model mappers. The identifier, part-setter and device
 * helpers return null or do nothing when given null or empty input.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
	using System;
	using System.Linq;

	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.BusinessObjects;
	using GalraNo.Hie.Core.Extensions;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes.Hl7;

	public static class Hl7Extensions
	{
		public static DomainPatientIdBo ToDomainPatientId(this ExtSt.II instanceIdentifier)
		{
			if (instanceIdentifier == null)
			{
				return null;
			}

			// The extension becomes the patient id value and the root becomes the assigning
			// authority. For example, root 1.2.3 with extension 42 gives id 42 under authority
			// 1.2.3.
			return new DomainPatientIdBo(instanceIdentifier.extension, new AssigningAuthorityBo(instanceIdentifier.root));
		}

		public static AssigningAuthorityBo ToAssigningAuthority(this ExtSt.II instanceIdentifier)
		{
			if (instanceIdentifier == null)
			{
				return null;
			}

			return new AssigningAuthorityBo(instanceIdentifier.root);
		}

		public static void SetAddrItem<TAddressPart>(this ExtSt.ADXP item, Action<string> setter)
			where TAddressPart : ExtSt.ADXP
		{
			// The setter runs only when the item is a TAddressPart and has at least one text. Only
			// the first text is passed to the setter.
			var addr = item as TAddressPart;
			if (addr == null || addr.Text == null || addr.Text.Length == 0)
			{
				return;
			}

			setter(addr.Text[0]);
		}

		public static ILookup<Type, string> ToItemPartsLookup<T>(this T[] items) where T : ExtSt.ST
		{
			// Groups by runtime type, so each part subclass becomes a key. Each item contributes
			// its first text, or null when Text is null or empty.
			return items.ToLookup(t => t.GetType(), y => (y.Text ?? new string[0]).FirstOrDefault());
		}

		public static void SetNameItem<TNamePart>(this ExtSt.ENXP item, Action<string> setter) where TNamePart : ExtSt.ENXP
		{
			// Same rule as SetAddrItem, applied to name parts.
			var name = item as TNamePart;
			if (name == null || name.Text == null || name.Text.Length == 0)
			{
				return;
			}

			setter(name.Text[0]);
		}

		public static AssigningAuthorityBo GetDeviceOid(this ExtSt.IHl7Device device)
		{
			// Only the device's first id is used, and only its root becomes the assigning
			// authority.
			return (device == null || device.id.IsNullOrEmpty()) ? null : device.id[0].ToAssigningAuthority();
		}
	}
}
