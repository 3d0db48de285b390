/*
 * Wraps a string value through the SchemaString base and holds the same single pattern as
 * SubstitutionsType. The constructors that take a value run Validate after the base stores it.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class SubstitutionsType2 : SchemaString
    {
        /// <summary>
        /// Set once by the static constructor and holds one entry, so only index 0 is valid in
        /// GetPatternValue.
        /// </summary>
        internal static string[] sPatternValues;

        internal SubstitutionsType2()
        {
        }

        internal SubstitutionsType2(string newValue) : base(newValue)
        {
            this.Validate();
        }

        internal SubstitutionsType2(SchemaString newValue) : base(newValue)
        {
            this.Validate();
        }

        static SubstitutionsType2()
        {
            SubstitutionsType2.sPatternValues = new string[]
            {
                "0|1|2|3|4|5|7|8"
            };
        }

        internal static int GetPatternCount()
        {
            return SubstitutionsType2.sPatternValues.Length;
        }

        internal static string GetPatternValue(int index)
        {
            return SubstitutionsType2.sPatternValues[index];
        }

        internal void Validate()
        {
        }
    }
}
