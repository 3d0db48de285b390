using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// The has-component act relationship code (COMP).
    /// </summary>
    internal class ActRelationshipHasComponent : SchemaString
    {
        internal ActRelationshipHasComponent()
        {
        }

        internal ActRelationshipHasComponent(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal ActRelationshipHasComponent(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static string[] sEnumValues =
        {
            "COMP"
        };

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string sEnumVal in sEnumValues)
            {
                if (val == sEnumVal)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// An exact, case-sensitive match; the parameterless constructor skips the check.
        /// </summary>
        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
                throw new Exception("Value of ActRelationshipHasComponent is invalid.");
        }
    }

    /// <summary>
    /// How binary data is written in an element: base64 (B64) or plain text (TXT).
    /// </summary>
    internal class BinaryDataEncoding : SchemaString
    {
        internal BinaryDataEncoding()
        {
        }

        internal BinaryDataEncoding(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal BinaryDataEncoding(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static string[] sEnumValues =
        {
            "B64",
            "TXT"
        };

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string sEnumVal in sEnumValues)
            {
                if (val == sEnumVal)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// An exact, case-sensitive match; the parameterless constructor skips the check.
        /// </summary>
        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
                throw new Exception("Value of BinaryDataEncoding is invalid.");
        }
    }

    /// <summary>
    /// Horizontal alignment of a table cell.
    /// </summary>
    internal class alignType : SchemaString
    {
        internal alignType()
        {
        }

        internal alignType(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal alignType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static string[] sEnumValues =
        {
            "left",
            "center",
            "right",
            "justify",
            "char"
        };

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string sEnumVal in sEnumValues)
            {
                if (val == sEnumVal)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// An exact, case-sensitive match; the parameterless constructor skips the check.
        /// </summary>
        internal void Validate()
        {
            if (!IsValidEnumerationValue(ToString()))
                throw new Exception("Value of alignType is invalid.");
        }
    }

    /// <summary>
    /// A coded simple value: a token without white space. Base of the code-valued enumerations.
    /// </summary>
    internal class cs : SchemaString
    {
        internal cs()
        {
        }

        internal cs(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal cs(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// A boolean attribute value (true or false).
    /// </summary>
    internal class bl : SchemaBoolean
    {
        internal bl()
        {
        }

        internal bl(string newValue)
            : base(newValue)
        {
        }
    }
}
