/*
 * Holds a string value of the QualifierType11 simple type and exposes its one two-alternative
 * regular expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "QualifierType11".</summary>
	class QualifierType11 : SchemaString
	{
		internal QualifierType11()
			: base()
		{
		}

		internal QualifierType11(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal QualifierType11(SchemaString newValue)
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
		/// The pattern text is identical to QualifierType10's. A single entry means GetPatternCount
		/// returns 1 and only index 0 is valid.
		/// </summary>
		internal static string[] sPatternValues = { @"A|PRN" };
	} // End of class QualifierType11.
} // End of namespace.
