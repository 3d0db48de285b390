/*
 * A SchemaString code type with one pattern string, an alternation of fixed two-letter codes
 * separated by |, exposed through GetPatternCount and GetPatternValue.
 */
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class ServiceReasonCodeType:SchemaString
	{
		internal ServiceReasonCodeType():base(){}
		internal ServiceReasonCodeType(string newValue) : base(newValue)
		{
			Validate();
		}
		internal ServiceReasonCodeType(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		internal static string[] sPatternValues = new string[]
		{
			"AD|AN|AR|AT|CD|CH|CS|DA|DC|DD|DF|DI|DL|DM|DR|DS|ED|ER|EX|HD|IC|ID|LD|LK|LR|MC|MN|MS|MX|NA|NC|ND|NF|NN|NP|NR|NS|OH|PA|PC|PG|PH|PN|PP|PR|PS|RE|RF|SC|SD|SE|SF|SR|SX|TD|TN|TP|UD"
		};
		internal static int GetPatternCount()
		{
			return sPatternValues.Length;
		}
		internal static string GetPatternValue(int index)
		{
			// The array holds one entry, so only index 0 is valid; any other index throws
			// IndexOutOfRangeException.
			return sPatternValues[index];
		}
		internal void Validate()
		{
		}
	}
}
