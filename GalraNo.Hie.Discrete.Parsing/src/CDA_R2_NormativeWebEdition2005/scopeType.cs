/*
 * Restricts a SchemaString to row, col, rowgroup or colgroup. Both value-taking constructors call
 * Validate, which throws unless the text matches an entry exactly and case-sensitively; the
 * parameterless constructor skips the check.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

  internal class scopeType : SchemaString
  {
		internal scopeType(){}
		internal scopeType(string newValue): base(newValue)
		{
			Validate();
		}

		internal scopeType(SchemaString newValue): base(newValue)
		{
			Validate();
		}

		internal enum EnumValues
		{
    erow = 0,
    ecol = 1,
    erowgroup = 2,
    ecolgroup = 3,
    EnumValueCount = 4,
		}

		internal static string[] sEnumValues =
		{
			"row",
			"col",
			"rowgroup",
			"colgroup",
		};

		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}

		internal static string GetEnumerationValue(int index)
		{
			// An index outside 0 to 3 makes the array access throw IndexOutOfRangeException.
			return sEnumValues[(int)index];
		}

		internal static bool IsValidEnumerationValue(string val)
		{
			foreach(string s in sEnumValues)
			{
        if (val == s)
          return true;
			}

			return false;
		}

		internal void Validate()
		{
			 if (!IsValidEnumerationValue(this.ToString()))
				throw new Exception("Value of scope is invalid.");
		}


  }//End of class

}//End of namespace
