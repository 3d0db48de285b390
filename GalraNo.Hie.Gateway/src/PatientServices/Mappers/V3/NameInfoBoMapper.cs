/*
 * Converts an HL7 V3 entity name into a NameInfoBo by grouping its parts by runtime type, then
 * taking the first given, second given, family, prefix and suffix texts.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// Mapper for NameInfoBo
	/// </summary>
	public class NameInfoBoMapper : NullAwareMapper<EN, NameInfoBo>
	{
		protected override NameInfoBo MapInternal(EN source)
		{
			var value = new NameInfoBo();
			if (source.Items.IsNullOrEmpty())
				return value;
			// Indexing the lookup with an absent type yields an empty sequence rather than
			// throwing, so a name without a suffix simply leaves Suffix null.
			var itemPartsLookup = GetItemPartsLookup(source.Items);

			value.First = itemPartsLookup[typeof(engiven)].FirstOrDefault();
			value.Middle = itemPartsLookup[typeof(engiven)].SecondOrDefault();
			value.Last = itemPartsLookup[typeof(enfamily)].FirstOrDefault();
			value.Prefix = itemPartsLookup[typeof(enprefix)].FirstOrDefault();
			value.Suffix = itemPartsLookup[typeof(ensuffix)].FirstOrDefault();
			return value;
		}

		/// <summary>
		/// Gets the item parts lookup.
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <param name="items">The items.</param>
		/// <returns></returns>
		private ILookup<System.Type, string> GetItemPartsLookup<T>(T[] items) where T : ST
		{
			// Each part keeps only its first Text entry; a null Text array becomes empty, giving
			// null.
			return items.ToLookup(t => t.GetType(), y => (y.Text ?? new string[0]).FirstOrDefault());

		}
	}
}
