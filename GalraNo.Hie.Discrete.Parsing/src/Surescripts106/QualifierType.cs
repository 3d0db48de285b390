/*
 * Holds a string value of the QualifierType simple type and exposes its one regular expression, an
 * alternation of eight codes, through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "QualifierType".</summary>
	class QualifierType : SchemaString
	{
		internal QualifierType()
			: base()
		{
		}

		internal QualifierType(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal QualifierType(SchemaString newValue)
			: base(newValue)
		{
			Validate();
		}

        internal static int GetPatternCount() { return sPatternValues.Length; }
        internal static string GetPatternValue(int index) { return sPatternValues[index]; }
        internal void Validate()
		{
		}

		/// <summary>
		/// This is a single entry, so GetPatternValue accepts only index 0. Like XSD patterns, it
		/// is meant to match the whole value, which a .NET Regex does only with added anchors.
		/// </summary>
		internal static string[] sPatternValues = { @"BN|CP|FX|HP|NP|TE|WP|EM" };
	} // End of class QualifierType.
} // End of namespace.
