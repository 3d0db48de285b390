/*
 * Defines a string type for ID qualifiers, built on SchemaString, that publishes an allowed-value
 * pattern through static accessors.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class IDQualifierType : SchemaString
	{
		internal IDQualifierType() { }
		internal IDQualifierType(String newValue) : base(newValue) { Validate(); }
		internal IDQualifierType(SchemaString newValue) : base(newValue) { Validate(); }
		internal static int GetPatternCount() { return sPatternValues.Length; }
		internal static String GetPatternValue(int index) { return sPatternValues[index]; }

		internal void Validate()
		{
		}

		/// <summary>
		/// Holds one entry, so GetPatternCount returns 1 and GetPatternValue accepts only index 0.
		/// </summary>
		internal static string[] sPatternValues = new string[] {
			"0B|1C|1D|1E|1G|1M|1J|2U|94|ADI|BO|C1|D3|DH|EA|EJ|G1|HI|HPI|IP|NC|NF|PD|SY|ZZ"
		};
	}
}
