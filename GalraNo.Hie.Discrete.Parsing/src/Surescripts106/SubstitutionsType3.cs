/*
 * Wraps a string value through the SchemaString base and carries one static pattern whose only
 * alternatives are 0 and 1. The constructors that take a value run Validate after the base stores
 * it.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class SubstitutionsType3 : SchemaString
    {
        /// <summary>
        /// Set once by the static constructor and holds one entry, so only index 0 is valid in
        /// GetPatternValue.
        /// </summary>
        internal static string[] sPatternValues;

        internal SubstitutionsType3()
        {
        }

        internal SubstitutionsType3(string newValue) : base(newValue)
        {
            this.Validate();
        }

        internal SubstitutionsType3(SchemaString newValue) : base(newValue)
        {
            this.Validate();
        }

        static SubstitutionsType3()
        {
            SubstitutionsType3.sPatternValues = new string[]
            {
                "0|1"
            };
        }

        internal static int GetPatternCount()
        {
            return SubstitutionsType3.sPatternValues.Length;
        }

        internal static string GetPatternValue(int index)
        {
            return SubstitutionsType3.sPatternValues[index];
        }

        internal void Validate()
        {
        }
    }
}
