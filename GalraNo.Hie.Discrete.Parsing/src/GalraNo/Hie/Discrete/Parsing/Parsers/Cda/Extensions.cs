/*
 * Helper extensions for the CDA parsers. They read negation flags, XML attributes and child nodes
 * through the DOM node behind an ANY wrapper, and parse CDA date-time strings with a chosen
 * fallback. They also map EN names and AD addresses onto PersonName and Address models. Each
 * mapping skips null, null-flavored or empty parts, so missing data leaves the model property
 * untouched instead of setting it to an empty string.
 */
using System;
using System.Linq;
using System.Xml;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal static class Extensions {
		#region Enumerations
		/// <summary>
		/// Chooses what LoadAsDateTime returns when the string cannot be parsed: local now, UTC now
		/// or DateTime.MinValue.
		/// </summary>
		public enum ReturnIfNotParsed {
			Now,
			UtcNow,
			Min
		}
		#endregion

		/// <summary>
		/// True only when negationInd is present, not empty and reads as true. A missing or empty
		/// indicator counts as not negated.
		/// </summary>
		internal static bool HasPositiveNegationIndicator(this INegatable node) {
			if(!node.HasnegationInd())
				return false;
			return !node.negationInd.IsNullOrEmpty() && node.negationInd.BoolValue();
		}

		/// <summary>
		/// Compares LocalName, so a prefixed attribute is found by its bare name, while
		/// GetAttribute below compares Name and needs the prefixed form. A node without an
		/// attribute collection returns false.
		/// </summary>
		internal static bool HasAttribute(this ANY attributesContainer, string attributeName) {
			var attributes = attributesContainer.getDOMNode().Attributes;
			return attributes != null && attributes.Cast<XmlAttribute>().Any(attribute => attribute.LocalName == attributeName);
		}

		internal static string GetAttribute(this ANY attributesContainer, string attributeName) {
			//assume Empty if attribute doesn't exist
			var attributeValue = string.Empty;
			var attributes = attributesContainer.getDOMNode().Attributes;
			if(attributes != null) {
				// Takes the first attribute whose qualified name matches and ignores any later
				// ones.
				foreach(XmlAttribute attribute in attributes.Cast<XmlAttribute>().Where(attribute => attribute.Name == attributeName)) {
					attributeValue = attribute.Value ?? "";
					break;
				}
			}
			return attributeValue;
		}

		internal static ANY GetChildNode(this ANY nodeContainer, string nodeName) {
			var children = nodeContainer.getDOMNode().ChildNodes;
			// Returns only the first direct child with this name, wrapped in a new ANY. Deeper
			// descendants are not searched.
			var childNode = children.Cast<XmlNode>().FirstOrDefault(n => n.Name == nodeName);
			if(childNode == null)
				return null;
			var anyChildNode = new ANY(childNode);
			return anyChildNode;
		}

		internal static DateTime LoadAsDateTime(this string cdaFormattedDateTime, ReturnIfNotParsed returnIfNotParsed = ReturnIfNotParsed.Min) {
			// Attempt to parse using the formats Cda supports
			var parsed = cdaFormattedDateTime.ToHl7DtmDateTimeOrDefault();
			if(parsed != null)
				return parsed.Value;
			// Parsing failed
			switch(returnIfNotParsed) {
				case ReturnIfNotParsed.Now:
					return DateTime.Now;
				case ReturnIfNotParsed.UtcNow:
					return DateTime.UtcNow;
				case ReturnIfNotParsed.Min:
					return DateTime.MinValue;
				default:
					// Reached only by a value outside the three declared members, such as a cast
					// integer.
					throw new ArgumentOutOfRangeException(nameof(returnIfNotParsed));
			}
		}

		/// <summary>
		/// A null source returns an empty PersonName rather than null.
		/// </summary>
		internal static PersonName ToModel(this EN source) {
			var model = new PersonName();
			if(source == null)
				return model;
			if(source.Hasgiven()) {
				// Null-flavored, null and empty givens are removed before any is picked. With
				// givens [empty, Ann] First becomes Ann, Middle takes whatever SecondOrDefault
				// returns from the filtered list, and any further givens are not mapped.
				var givens = source.Mygivens.Cast<en_given>().Where(g => g != null && !g.HasnullFlavor() && g.Value != null && !string.IsNullOrEmpty(g.Value.Value)).ToList();
				var first = givens.FirstOrDefault();
				if(first != null)
					model.First = first.Value.Value;
				var second = givens.SecondOrDefault();
				if(second != null)
					model.Middle = second.Value.Value;
			}
			// Family, prefix and suffix each read a single element and are set only when its text
			// is not empty.
			if(source.Hasfamily() && source.family.Value != null && !string.IsNullOrEmpty(source.family.Value.Value))
				model.Last = source.family.Value.Value;
			if(source.Hasprefix() && source.prefix.Value != null && !string.IsNullOrEmpty(source.prefix.Value.Value))
				model.Prefix = source.prefix.Value.Value;
			if(source.Hassuffix() && source.suffix.Value != null && !string.IsNullOrEmpty(source.suffix.Value.Value))
				model.Suffix = source.suffix.Value.Value;
			return model;
		}

		/// <summary>
		/// Works like the name mapping: a null source returns an empty Address.
		/// </summary>
		internal static Address ToModel(this AD source) {
			var model = new Address();
			if(source == null)
				return model;
			// Use is copied only when present and neither null nor empty.
			if(source.Hasuse() && !source.use.IsNull() && !source.use.IsEmpty())
				model.Use = source.use.Value;
			if(source.HasstreetAddressLine()) {
				// Street lines are filtered the same way as given names. The first non-empty line
				// fills StreetAddress1, the one SecondOrDefault returns fills StreetAddress2, and
				// any others are dropped.
				var streetAddresses = source.MystreetAddressLines.Cast<adxp_streetAddressLine>().Where(l => l != null && !l.HasnullFlavor() && l.Value != null && !string.IsNullOrEmpty(l.Value.Value)).ToList();
				var first = streetAddresses.FirstOrDefault();
				if(first != null)
					model.StreetAddress1 = first.Value.Value;
				var second = streetAddresses.SecondOrDefault();
				if(second != null)
					model.StreetAddress2 = second.Value.Value;
			}
			if(source.Hascity() && source.city.Value != null && !string.IsNullOrEmpty(source.city.Value.Value))
				model.City = source.city.Value.Value;
			if(source.Hascountry() && source.country.Value != null && !string.IsNullOrEmpty(source.country.Value.Value))
				model.Country = source.country.Value.Value;
			if(source.Hascounty() && source.county.Value != null && !string.IsNullOrEmpty(source.county.Value.Value))
				model.County = source.county.Value.Value;
			if(source.Hasstate() && source.state.Value != null && !string.IsNullOrEmpty(source.state.Value.Value))
				model.StateOrProvince = source.state.Value.Value;
			if(source.HaspostalCode() && source.postalCode.Value != null && !string.IsNullOrEmpty(source.postalCode.Value.Value))
				model.PostalCode = source.postalCode.Value.Value;
			return model;
		}
	}
}
