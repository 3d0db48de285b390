/*
 * Holds a string restricted to four fixed codes kept in sEnumValues. The two value constructors
 * pass the value to the base and then call Validate, which throws if the text matches no code; the
 * default constructor skips that check. Static helpers expose the code list by count and index.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    internal class CompressionAlgorithm : SchemaString
    {
        // Default Constructor
        internal CompressionAlgorithm()
        {
        }

        // Constructor
        internal CompressionAlgorithm(string newValue) : base(newValue)
        {
            Validate();
        }

        // Constructor
        internal CompressionAlgorithm(SchemaString newValue) : base(newValue)
        {
            Validate();
        }

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        internal static string GetEnumerationValue(int index)
        {
            // An index outside 0 to 3 throws IndexOutOfRangeException.
            return sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach(string str in sEnumValues)
            {
                // String equality is ordinal and case-sensitive, so "gz" is rejected, and null
                // matches no entry and yields false.
                if(val == str)
                    return true;
            }
            return false;
        }

        // This function determines if the value of the string is truly valid
        internal void Validate()
        {
            if(!IsValidEnumerationValue(this.ToString()))
                throw new Exception("Value of CompressionAlgorithm is invalid.");
        }

        // Enumerated values for CompressionAlgorithm
        internal enum EnumValues
        {
            /// <summary>
            /// Each member's number is the index of its code in sEnumValues, and EnumValueCount
            /// equals that array's length of 4.
            /// </summary>
            eDF = 0, // DF
            eGZ = 1, // GZ
            eZ = 2, // Z
            eZL = 3, // ZL
            EnumValueCount = 4,
        };

        internal static string[] sEnumValues = new string[] 
        {
            "DF",
            "GZ",
            "Z",
            "ZL"
        };
    };
}
