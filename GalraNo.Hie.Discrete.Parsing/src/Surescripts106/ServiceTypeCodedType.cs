/*
 * A SchemaString type whose only pattern string is C, read through GetPatternCount and
 * GetPatternValue.
 */
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class ServiceTypeCodedType:SchemaString
	{
		internal ServiceTypeCodedType():base(){}
		internal ServiceTypeCodedType(string newValue) : base(newValue)
		{
			Validate();
		}
		internal ServiceTypeCodedType(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		internal static string[] sPatternValues = new string[]
		{
			"C"
		};
		internal static int GetPatternCount()
		{
			return sPatternValues.Length;
		}
		internal static string GetPatternValue(int index)
		{
			// Index 0 is the only valid position; others throw IndexOutOfRangeException.
			return sPatternValues[index];
		}
		internal void Validate()
		{
		}
	}
}
