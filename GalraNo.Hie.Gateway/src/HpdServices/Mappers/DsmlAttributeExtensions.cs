/*
 * Reads values out of the attribute array of a DSML search result entry, matching attribute names
 * without regard to case. Both lookups return an empty result instead of null when the attribute
 * is absent, has no values, or has a null first value.
 */
using System;
using System.Linq;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public static class DsmlAttributeExtensions
    {
        public static string GetFirstValue(this DsmlAttr[] attributes, string attributeName)
        {
            // SingleOrDefault throws if two attributes in the array share the name under this
            // comparison.
            DsmlAttr attribute = attributes.SingleOrDefault(attr => string.Compare(attr.name, attributeName, StringComparison.InvariantCultureIgnoreCase) == 0);
            if ((attribute == null) || (attribute.value == null) || (attribute.value[0] == null))
                return string.Empty;

            return attribute.value[0];

        }

        /// <summary>
        /// Returns every value of the attribute, but the null check covers only the first value, so
        /// later entries may still be null.
        /// </summary>
        public static string[] GetValues(this DsmlAttr[] attributes, string attributeName)
        {
            DsmlAttr attribute = attributes.SingleOrDefault(attr => string.Compare(attr.name, attributeName, StringComparison.InvariantCultureIgnoreCase) == 0);
            if ((attribute == null) || (attribute.value == null) || (attribute.value[0] == null))
                return new string[0];

            return attribute.value;
        }
    }
}
