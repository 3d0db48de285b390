/*
 * Wraps a string value through the SchemaString base and carries one static pattern whose
 * alternatives, Y and N, are separated by a bar. The constructors that take a value run Validate
 * after the base stores it.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class StopIndicatorType : SchemaString
    {
        /// <summary>
        /// Filled once by the static constructor before first use; it has one entry, so
        /// GetPatternCount returns 1.
        /// </summary>
        internal static string[] sPatternValues;

        internal StopIndicatorType()
        {
        }

        internal StopIndicatorType(string newValue) : base(newValue)
        {
            this.Validate();
        }

        internal StopIndicatorType(SchemaString newValue) : base(newValue)
        {
            this.Validate();
        }

        static StopIndicatorType()
        {
            StopIndicatorType.sPatternValues = new string[]
            {
                "Y|N"
            };
        }

        internal static int GetPatternCount()
        {
            return StopIndicatorType.sPatternValues.Length;
        }

        /// <summary>
        /// Only index 0 exists. Any other index throws IndexOutOfRangeException.
        /// </summary>
        internal static string GetPatternValue(int index)
        {
            return StopIndicatorType.sPatternValues[index];
        }

        internal void Validate()
        {
        }
    }
}
