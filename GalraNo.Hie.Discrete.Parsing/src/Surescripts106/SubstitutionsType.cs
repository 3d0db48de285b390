/*
 * Wraps a string value through the SchemaString base and carries one static pattern listing the
 * digits 0 to 5, 7 and 8, separated by bars. The constructors that take a value run Validate after
 * the base stores it.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class SubstitutionsType : SchemaString
    {
        /// <summary>
        /// Set once by the static constructor and holds one entry, so only index 0 is valid in
        /// GetPatternValue.
        /// </summary>
        internal static string[] sPatternValues;

        internal SubstitutionsType()
        {
        }

        internal SubstitutionsType(string newValue) : base(newValue)
        {
            this.Validate();
        }

        internal SubstitutionsType(SchemaString newValue) : base(newValue)
        {
            this.Validate();
        }

        static SubstitutionsType()
        {
            SubstitutionsType.sPatternValues = new string[]
            {
                "0|1|2|3|4|5|7|8"
            };
        }

        internal static int GetPatternCount()
        {
            return SubstitutionsType.sPatternValues.Length;
        }

        internal static string GetPatternValue(int index)
        {
            return SubstitutionsType.sPatternValues[index];
        }

        internal void Validate()
        {
        }
    }
}
