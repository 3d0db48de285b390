/*
 * Holds a schema string that should equal one of the codes in sEnumValues. Both constructors that
 * take a value hand it to the base class and then call Validate, which checks ToString() against
 * that list and throws on no match. The parameterless constructor skips the check.
 */
using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// ManufacturedProduct Class
    /// A material that can be supplied to or administered to the subject.
    /// </summary>
    internal class RoleClassManufacturedProduct: Utils.SchemaString
    {
        internal enum EnumValues
        {
            eMANU, //! manufactured product
            eTHER, //! therapeutic agent
            /// <summary>
            /// EnumValueCount is 2 here, the same as sEnumValues.Length, so the enum order matches
            /// the array index.
            /// </summary>
            EnumValueCount
        }

        internal static string[] sEnumValues = 
        {
            "MANU",
            "THER"
        };


        internal RoleClassManufacturedProduct()
            : base()
        {
        }

        internal RoleClassManufacturedProduct(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal RoleClassManufacturedProduct(Utils.SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static int GetEnumerationCount()
        {
            return RoleClassManufacturedProduct.sEnumValues.Length;
        }

        internal static string GetEnumerationValue(int index)
        {
            // An index outside 0 to 1 throws IndexOutOfRangeException.
            return RoleClassManufacturedProduct.sEnumValues[index];
        }

        internal static bool IsValidEnumerationValue(string val)
        {
            foreach (string s in RoleClassManufacturedProduct.sEnumValues)
            {
                // The match is ordinal and case-sensitive, so "manu" is rejected, and a null val
                // matches no entry and returns false.
                if (val == s)
                {
                    return true;
                }
            }
            return false;
        }

        internal void Validate()
        {
            if (!RoleClassManufacturedProduct.IsValidEnumerationValue(this.ToString()))
            {
                throw new System.Exception("Value of RoleClassManufacturedProduct is invalid.");
            }
        }
    }
}
