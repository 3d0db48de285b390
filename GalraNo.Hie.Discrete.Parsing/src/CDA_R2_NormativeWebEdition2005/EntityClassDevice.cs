/*
 * Holds a string restricted to a fixed list of three codes and checks the value against that list
 * whenever it is built from one.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005{
	internal  class EntityClassDevice : SchemaString
	{
		internal EntityClassDevice():base() {}
		internal EntityClassDevice(string newValue): base(newValue) {Validate();}
		internal EntityClassDevice(SchemaString newValue):base(newValue) {Validate();}
		/// <summary>
		/// The order matches sEnumValues, so (int)eCER is 1 and maps to "CER"; EnumValueCount
		/// equals 3.
		/// </summary>
		internal enum EnumValues
		{
			 eDEV 
			,eCER 
			,eMODDV 
			,EnumValueCount
		}
		internal static string[] sEnumValues = {"DEV","CER","MODDV"}; 
		internal static int GetEnumerationCount() {return sEnumValues.Length;}
		internal static string GetEnumerationValue(int index) {return sEnumValues[index];}
		/// <summary>
		/// Exact, case-sensitive match; null yields false.
		/// </summary>
		internal static bool IsValidEnumerationValue(string val) {
			for( int i = 0; i < sEnumValues.Length; i++ ){
				if( val == sEnumValues[i] ) return(true);
			}
			return(false);
		}
		internal void Validate(){
			if(!IsValidEnumerationValue(this.ToString()))
				throw new System.Exception("Value of EntityClassDevice is invalid.");
		}
	}
}
