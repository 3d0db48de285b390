/*
 * String value type restricted to "ordered" and "unordered": constructors that take a value call
 * Validate, which throws System.Exception for anything else, while the parameterless constructor
 * skips the check.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	internal class listTypeType : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
	{

		#region enum EnumValues
		internal enum EnumValues
		{
			eordered,
			eunordered,
			/// <summary>
			/// EnumValueCount equals the number of entries in sEnumValues, 2.
			/// </summary>
			EnumValueCount		};
		#endregion

		internal static string[] sEnumValues = {"ordered","unordered"};

		internal listTypeType() {}

		internal listTypeType ( string newValue ) :
			base (newValue)
		{
			Validate();
		}

		internal listTypeType ( GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue ) :
			base (newValue) {
			Validate();
		}


		internal static int GetEnumerationCount() {
			return sEnumValues.Length;
		}
		internal static string GetEnumerationValue(int index) {
			return sEnumValues[index];
		}
		/// <summary>
		/// Exact, case-sensitive comparison: "Ordered" or " ordered" returns false, and null
		/// matches no entry.
		/// </summary>
		internal static bool IsValidEnumerationValue(string val) {

			for(int i = 0; i < sEnumValues.Length; i++)
				if (val == sEnumValues[i])
					return true;

			return false;
		}

		internal void Validate() {
			if (!IsValidEnumerationValue(ToString()))
				throw new System.Exception("Value of listType is invalid.");
		}

	}
}
