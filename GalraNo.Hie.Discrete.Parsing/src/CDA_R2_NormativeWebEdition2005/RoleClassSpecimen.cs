using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Specimen Class
    /// A physical part of one or more subjects used for laboratory tests, microscopic
    /// examination, or the like, in order to make clinical determinations.  It can be
    /// a tissue, serum, plasma, urine, etc.
    /// </summary>
    internal class RoleClassSpecimen: Utils.SchemaString
    {
        /// <summary>
        /// Order must match sEnumValues: eSPEC is 0 for "SPEC", eALQT 1, eISLT 2.
        /// </summary>
        internal enum EnumValues
        {
            eSPEC,  //!< specimen
            eALQT,  //!< aliquot
            eISLT,  //!< isolate
            /// <summary>
            /// Not a code; its value 3 equals the number of codes in sEnumValues.
            /// </summary>
            EnumValueCount
        }

        internal static string[] sEnumValues = 
        {
            "SPEC",
            "ALQT",
            "ISLT"
        };


        internal RoleClassSpecimen()
            : base()
        {
        }

        internal RoleClassSpecimen(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal RoleClassSpecimen(Utils.SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static int GetEnumerationCount()
        {
            return RoleClassSpecimen.sEnumValues.Length;
        }

        internal static string GetEnumerationValue(int index)
        {
            // Index must lie from 0 to 2; anything else throws IndexOutOfRangeException.
            return RoleClassSpecimen.sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string s in RoleClassSpecimen.sEnumValues)
            {
                // Exact, case-sensitive comparison; null or an empty string never matches and
                // yields false.
                if (val == s)
                {
                    return true;
                }
            }
            return false;
        }

        internal void Validate()
        {
            // Checks the string form of the stored value; a mismatch throws a general Exception
            // rather than a typed one.
            if (!RoleClassSpecimen.IsValidEnumerationValue(this.ToString()))
            {
                throw new System.Exception("Value of RoleClassSpecimen is invalid.");
            }
        }
    }
}
