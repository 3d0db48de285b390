/*
 * Carries the same single two-letter code pattern as ServiceReasonCodeType, as a separate
 * SchemaString type.
 */
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class ServiceReasonCodeType2:SchemaString
	{
		internal ServiceReasonCodeType2():base(){}
		internal ServiceReasonCodeType2(string newValue) : base(newValue)
		{
			// The string and SchemaString constructors call Validate after the base stores the
			// value; the parameterless one does not.
			Validate();
		}
		internal ServiceReasonCodeType2(SchemaString newValue) : base(newValue)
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
			return sPatternValues[index];
		}
		internal void Validate()
		{
		}
	}
}
