/*
 * Restricts a SchemaString to one of the five fixed codes in sEnumValues. Both value-taking
 * constructors call Validate, which throws unless the text matches an entry exactly and
 * case-sensitively; the parameterless constructor skips the check.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

  internal class SetOperator : SchemaString
  {
		internal SetOperator(){}
		internal SetOperator(string newValue): base(newValue)
		{
			Validate();
		}

		internal SetOperator(SchemaString newValue): base(newValue)
		{
			Validate();
		}

		/// <summary>
		/// Each member's number is its position in sEnumValues, and EnumValueCount equals the array
		/// length, 5.
		/// </summary>
		internal enum EnumValues
		{
    eA = 0,
    eE = 1,
    eH = 2,
    eI = 3,
    eP = 4,
    EnumValueCount = 5,
		}

		internal static string[] sEnumValues =
		{
			"A",
			"E",
			"H",
			"I",
			"P",
		};

		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}

		internal static string GetEnumerationValue(int index)
		{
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
				throw new Exception("Value of SetOperator is invalid.");
		}


  }//End of class

}//End of namespace
