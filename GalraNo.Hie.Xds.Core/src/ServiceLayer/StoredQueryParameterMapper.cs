/*
 * Converts an XdsParameter into the single ebXML slot used in stored queries, or null when there
 * is nothing to send. Map picks one of two paths: a multi-value set is folded into one
 * parenthesized, quoted list, while a single value is quoted unless it is flagged as a number.
 * Both paths end in XdsSlotBuilder.Build with the parameter name as the slot name.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using ExternalServiceTypes.EbXml;

    /// <summary>
    /// Maps a stored <see cref="XdsParameter"/> into an internal ebXml query type.
    /// </summary>
    public class StoredQueryParameterMapper : IMapper<XdsParameter, SlotType1>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder = new XdsSlotBuilder();
        /// <summary>
        /// Builds the type into an internal ebXml type.
        /// </summary>
        /// <param name="source">The source to map from.</param>
        /// <returns>The ebXml type to use in internal queries.</returns>
        public SlotType1 Map(XdsParameter source)
        {
            if (source.IsNullOrEmpty)
            {
                return null;
            }
            if (source.IsMultipleValueSet)
            {
                return CreateXdsParameterSlot(source.ParameterName, source.Values);
            }

            // Only the first value is used on this path; for example "abc" becomes "'abc'", while
            // a numeric "5" stays "5".
            return CreateXdsParameterSlot(source.ParameterName, source.Values[0], source.IsValueANumber);
        }

        private SlotType1 CreateXdsParameterSlot(XdsDocumentEntryParameterName slotName, string value, bool isValueANumber)
        {
            // An empty single value returns null, as Map does for an empty parameter, so callers
            // must handle a missing slot.
            if (string.IsNullOrEmpty(value))
            {
                return null;
            }

            var valuesList = new List<string> { value };
            string[] valuesArray;

            if (isValueANumber)
            {
                valuesArray = BuildXdsParameterValueArray(value);
            }
            else
            {
                valuesArray = BuildXdsParameterValueArray(valuesList);
            }


            return xdsSlotBuilder.Build(slotName, valuesArray);
        }

        private SlotType1 CreateXdsParameterSlot(XdsDocumentEntryParameterName slotName, List<string> values)
        {
            var valuesArray = values.ToArray();

            // An empty list returns null; otherwise ["a","b"] becomes the one slot value
            // "('a','b')", with no separator before the first item and a comma before each later
            // one.
            if (valuesArray.IsNullOrEmpty())
            {
                return null;
            }

            var value = new StringBuilder();

            value.Append("(");

            var seperator = string.Empty;

            foreach (var item in values)
            {
                value.AppendFormat("{0}'{1}'", seperator, item);
                seperator = ",";
            }

            value.Append(")");

            return xdsSlotBuilder.Build(slotName, new[] { value.ToString() });
        }


        private string[] BuildXdsParameterValueArray(IList<string> valuesList)
        {
            var valuesArray = new string[valuesList.Count];
            for (int i = 0; i < valuesList.Count; i++)
            {
                valuesArray[i] = string.Format("'{0}'", valuesList[i]);
            }
            return valuesArray;
        }

        /// <summary>
        /// The "{0}" format leaves the value as it is, so numbers reach the slot without quotes.
        /// </summary>
        private string[] BuildXdsParameterValueArray(string value)
        {
            var valuesArray = new[]
                                  {
                                      string.Format("{0}", value)
                                  };
            return valuesArray;
        }
    }
}
