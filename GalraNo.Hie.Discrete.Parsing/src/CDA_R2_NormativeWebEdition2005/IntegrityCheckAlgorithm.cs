/*
 * A string type limited to the two entries of sEnumValues. Constructors that take a value check it
 * with Validate and throw on any other value, while the parameterless constructor performs no
 * check.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	internal class IntegrityCheckAlgorithm : SchemaString {
		internal IntegrityCheckAlgorithm() { }
		internal IntegrityCheckAlgorithm(String newValue) : base(newValue) { Validate(); }
		internal IntegrityCheckAlgorithm(SchemaString newValue) : base(newValue) { Validate(); }
		/// <summary>
		/// Each member's position matches its index in sEnumValues, so eSHA_256 is 1 and
		/// GetEnumerationValue(1) returns "SHA-256"; EnumValueCount equals the array length.
		/// </summary>
		internal enum EnumValues {
			eSHA_1,//0
			eSHA_256,//1
			EnumValueCount//2
		}
		internal static String[] sEnumValues = {
			"SHA-1",
			"SHA-256"
		};
		internal static int GetEnumerationCount() {
			return sEnumValues.Length;
		}
		internal static String GetEnumerationValue(int index) {
			return sEnumValues[index];
		}
		/// <summary>
		/// Exact, case-sensitive comparison: "sha-1" or null returns false.
		/// </summary>
		internal static Boolean IsValidEnumerationValue(String val) {
			foreach (String sEnumVal in sEnumValues) {
				if (val == sEnumVal) {
					return true;
				}
			}
			return false;
		}
		internal void Validate() {
			if (!IsValidEnumerationValue(this.ToString())) {
				throw new Exception("Value of IntegrityCheckAlgorithm is invalid.");
			}
		}
	}
}
