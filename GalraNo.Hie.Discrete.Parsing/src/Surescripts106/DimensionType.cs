/*
 * Holds a string schema value, with one alternation pattern stored in sPatternValues and exposed
 * by index through GetPatternCount and GetPatternValue.
 */
using System.Xml.Schema;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class DimensionType : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
    {
        internal static string[] sPatternValues =
        {
            "HT|WG|ZZS|ZZD"
        };
        internal DimensionType() : base()
        {
        }

        internal DimensionType(string newValue) : base(newValue)
        {
            Validate();
        }

        internal DimensionType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) : base(newValue)
        {
            Validate();
        }

        internal static int GetPatternCount()
        {
            return (sPatternValues.Length);
        }

        /// <summary>
        /// Only index 0 exists; any other index throws IndexOutOfRangeException.
        /// </summary>
        internal static string GetPatternValue(int index)
        {
            return (sPatternValues[index]);
        }

        /// <summary>
        /// The body is empty, so the value constructors that call it accept any string.
        /// </summary>
        internal void Validate()
        {
        }
    }
}
