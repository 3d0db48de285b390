/*
 * Defines four string-valued code types, and each accepts only a fixed set of codes. Each class
 * keeps its allowed codes in a static array and mirrors their positions in a nested enum. It also
 * offers static helpers to count the codes, fetch one by index and test membership. The
 * constructors that take a value pass it to the base class first. They then call Validate, which
 * reads the value back through ToString and throws if it is not in the array. The parameterless
 * constructors skip that check.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using System;
using System.Linq;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    internal class x_DocumentSubstanceMood : SchemaString
    {
       internal x_DocumentSubstanceMood()
       {
        }

        internal x_DocumentSubstanceMood( string newValue )
        : base(newValue)
        {
            Validate();
        }

        internal x_DocumentSubstanceMood( SchemaString newValue )
        : base(newValue)
        {
            Validate();
        }

        /// <summary>
        /// Each member's number is the index of its code in sEnumValues, so eEVN = 1 matches "EVN",
        /// and EnumValueCount equals the array length, 5.
        /// </summary>
        internal enum EnumValues
        {
            eINT = 0,
            eEVN = 1,
            ePRMS = 2,
            ePRP = 3,
            eRQO = 4,
            EnumValueCount = 5
        };

        /// <summary>
        /// The order of entries matters because GetEnumerationValue and the enum numbers both
        /// depend on these positions.
        /// </summary>
        internal static string[] sEnumValues = { "INT","EVN","PRMS","PRP","RQO" };

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        /// <summary>
        /// The index must lie between 0 and GetEnumerationCount() - 1; for example 2 gives "PRMS",
        /// while 5 throws IndexOutOfRangeException.
        /// </summary>
        internal static string GetEnumerationValue( int index )
        {
            return sEnumValues[index];
        }

        /// <summary>
        /// The comparison is exact and case-sensitive, so "evn" is rejected, and a null value
        /// matches no entry and returns false.
        /// </summary>
        internal static bool IsValidEnumerationValue(string val)
        {
            return (sEnumValues.Any(s => (val == s)));
        }

        /// <summary>
        /// Called from the value-taking constructors after the base constructor has stored the
        /// value; the thrown Exception does not include the rejected value.
        /// </summary>
        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
               throw new Exception( $"Value of x_DocumentSubstanceMood is invalid." );
        }
    }

    /// <summary>
    /// Follows the same pattern as x_DocumentSubstanceMood but derives from cs and allows only two
    /// codes.
    /// </summary>
    internal class x_InformationRecipient : cs
    {
       internal x_InformationRecipient()
       {
        }

        internal x_InformationRecipient( string newValue )
        : base(newValue)
        {
            Validate();
        }

        internal x_InformationRecipient( SchemaString newValue )
        : base(newValue)
        {
            Validate();
        }

        internal enum EnumValues
        {
            ePRCP = 0,
            eTRC = 1,
            /// <summary>
            /// EnumValueCount is 2, matching the two entries in sEnumValues.
            /// </summary>
            EnumValueCount = 2
        };

        internal static string[] sEnumValues = { "PRCP","TRC" };

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        internal static string GetEnumerationValue( int index )
        {
            return sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            return (sEnumValues.Any(s => (val == s)));
        }

        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
               throw new Exception( $"Value of x_InformationRecipient is invalid." );
        }
    }

    /// <summary>
    /// Same pattern on cs, allowing only "ASSIGNED" and "HLTHCHRT"; any other string passed to a
    /// value-taking constructor throws.
    /// </summary>
    internal class x_InformationRecipientRole : cs
    {
       internal x_InformationRecipientRole()
       {
        }

        internal x_InformationRecipientRole( string newValue )
        : base(newValue)
        {
            Validate();
        }

        internal x_InformationRecipientRole( SchemaString newValue )
        : base(newValue)
        {
            Validate();
        }

        internal enum EnumValues
        {
            eASSIGNED = 0,
            eHLTHCHRT = 1,
            EnumValueCount = 2
        };

        internal static string[] sEnumValues = { "ASSIGNED","HLTHCHRT" };

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        internal static string GetEnumerationValue( int index )
        {
            return sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            return (sEnumValues.Any(s => (val == s)));
        }

        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
               throw new Exception( $"Value of x_InformationRecipientRole is invalid." );
        }
    }

    /// <summary>
    /// Same pattern on SchemaString over three codes; for example GetEnumerationValue(1) yields
    /// "PPRF" and GetEnumerationCount() returns 3.
    /// </summary>
    internal class x_ServiceEventPerformer : SchemaString
    {
       internal x_ServiceEventPerformer()
       {
        }

        internal x_ServiceEventPerformer( string newValue )
        : base(newValue)
        {
            Validate();
        }

        internal x_ServiceEventPerformer( SchemaString newValue )
        : base(newValue)
        {
            Validate();
        }

        internal enum EnumValues
        {
            ePRF = 0,
            ePPRF = 1,
            eSPRF = 2,
            EnumValueCount = 3
        };

        internal static string[] sEnumValues = { "PRF","PPRF","SPRF" };

        internal static int GetEnumerationCount()
        {
            return sEnumValues.Length;
        }

        internal static string GetEnumerationValue( int index )
        {
            return sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            return (sEnumValues.Any(s => (val == s)));
        }

        /// <summary>
        /// An instance built with the parameterless constructor is not checked unless Validate is
        /// called on it directly.
        /// </summary>
        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
               throw new Exception( $"Value of x_ServiceEventPerformer is invalid." );
        }
    }

}
