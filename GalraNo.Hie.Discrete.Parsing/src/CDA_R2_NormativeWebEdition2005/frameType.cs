/*
 * A string type limited to the nine entries of sEnumValues, checked by Validate whenever a
 * constructor receives a value; the parameterless constructor skips the check.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	internal class frameType : SchemaString {
		internal frameType() { }
		internal frameType(String newValue) : base(newValue) { Validate(); }
		internal frameType(SchemaString newValue) : base(newValue) { Validate(); }
		/// <summary>
		/// Positions line up with sEnumValues, so (int)EnumValues.ebox is 7 and
		/// GetEnumerationValue(7) returns "box".
		/// </summary>
		internal enum EnumValues {
			evoid,//0
			eabove,//1
			ebelow,//2
			ehsides,//3
			elhs,//4
			erhs,//5
			evsides,//6
			ebox,//7
			eborder,//8
			EnumValueCount//9
		}
		internal static String[] sEnumValues = {
			"void",
			"above",
			"below",
			"hsides",
			"lhs",
			"rhs",
			"vsides",
			"box",
			"border"
		};
		internal static int GetEnumerationCount() {
			return sEnumValues.Length;
		}
		/// <summary>
		/// Indexes the array directly, so an index outside 0 to 8 throws IndexOutOfRangeException.
		/// </summary>
		internal static String GetEnumerationValue(int index) {
			return sEnumValues[index];
		}
		/// <summary>
		/// Linear, case-sensitive scan, so "Box" or null returns false and Validate then throws.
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
				throw new Exception("Value of frame is invalid.");
			}
		}
	}
}
