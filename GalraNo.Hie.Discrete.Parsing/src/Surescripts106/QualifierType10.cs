/*
 * Holds a string value of the QualifierType10 simple type and exposes its one two-alternative
 * regular expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "QualifierType10".</summary>
	class QualifierType10 : SchemaString
	{
		internal QualifierType10()
			: base()
		{
		}

		internal QualifierType10(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal QualifierType10(SchemaString newValue)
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
		/// The pattern text is identical to QualifierType11's. A single entry means GetPatternCount
		/// returns 1 and only index 0 is valid.
		/// </summary>
		internal static string[] sPatternValues = { @"A|PRN" };
	} // End of class QualifierType10.
} // End of namespace.
