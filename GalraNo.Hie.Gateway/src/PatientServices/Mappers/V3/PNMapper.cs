/*
 * Builds an HL7 V3 person name from a NameInfoBo, the reverse of NameInfoBoMapper, adding a part
 * only for each non-empty field.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// V3 PN Mapper
	/// </summary>
	public class PNMapper :  NullAwareMapper<NameInfoBo, PN>
	{
		protected override PN MapInternal(NameInfoBo source)
		{
			var items = new List<ENXP>();
			// NameInfoBoMapper reads the first given part as First and the second as Middle, so if
			// First is empty but Middle is set, mapping back puts that value in First.
			SetNameItem<enfamily>(items, source.Last);
			SetNameItem<engiven>(items, source.First);
			SetNameItem<engiven>(items, source.Middle);
			SetNameItem<enprefix>(items, source.Prefix);
			SetNameItem<ensuffix>(items, source.Suffix);
			return new PN{ Items = items.ToArray() };
		}
		/// <summary>
		/// Sets the name item.
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <param name="names">The names.</param>
		/// <param name="nameItem">The name item.</param>
		private void SetNameItem<T>(List<ENXP> names, string nameItem) where T : ENXP, new()
		{
			if (nameItem.IsNullOrEmpty())
				return;
			names.Add(new T { Text = new[] { nameItem } });
		}
	}
}
