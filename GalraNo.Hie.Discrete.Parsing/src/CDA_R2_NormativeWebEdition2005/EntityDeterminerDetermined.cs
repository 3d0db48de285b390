/*
 * A string type that accepts only the values "KIND" and "QUANTIFIED_KIND", checked whenever it is
 * built from a string or another SchemaString, with static helpers to list and test those values.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    internal class EntityDeterminerDetermined : SchemaString
    {
        /// <summary>
        /// Skips Validate, so the value left by base() is not checked.
        /// </summary>
        internal EntityDeterminerDetermined() : base() { }
        internal EntityDeterminerDetermined(string newValue) : base(newValue)
        {
            Validate();
        }
        internal EntityDeterminerDetermined(SchemaString newValue) : base(newValue)
        {
            Validate();
        }

        /// <summary>
        /// Each member's position matches its index in sEnumValues, so EnumValueCount equals the
        /// array length, 2.
        /// </summary>
        internal enum EnumValues
        {
            eKIND,
            eQUANTIFIED_KIND,
            EnumValueCount,
        };

        internal static string[] sEnumValues =
        {
            "KIND",
            "QUANTIFIED_KIND",
        };

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        internal static string GetEnumerationValue(int index)
        {
            // An index outside 0 to 1 throws IndexOutOfRangeException.
            return sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string enumerationValue in sEnumValues)
            {
                // Ordinal, case-sensitive comparison: "kind" fails, and null matches nothing,
                // returning false.
                if (val == enumerationValue)
                    return true;
            }
            return false;
        }

        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
            {
                throw new Exception("Value of EntityDeterminerDetermined is invalid.");
            }
        }
    }
}
