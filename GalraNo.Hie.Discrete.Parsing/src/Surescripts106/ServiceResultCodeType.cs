/*
 * A SchemaString code type with one pattern string listing two-character codes such as 00 and 1A,
 * separated by |.
 */
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class ServiceResultCodeType:SchemaString
	{
		internal ServiceResultCodeType():base(){}
		internal ServiceResultCodeType(string newValue) : base(newValue)
		{
			Validate();
		}
		internal ServiceResultCodeType(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		internal static string[] sPatternValues = new string[]
		{
			"00|1A|1B|1C|1D|1E|1F|1G|1H|1J|1K|2A|2B|3A|3B|3C|3D|3E|3F|3G|3H|3J|3K|3M|3N|4A"
		};
		internal static int GetPatternCount()
		{
			return sPatternValues.Length;
		}
		internal static string GetPatternValue(int index)
		{
			// Only index 0 is valid; GetPatternCount returns 1.
			return sPatternValues[index];
		}
		internal void Validate()
		{
		}
	}
}
