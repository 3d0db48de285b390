/*
 * Holds a string value of the QualifierType12 simple type and exposes its one two-alternative
 * regular expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "QualifierType12".</summary>
	class QualifierType12 : SchemaString
	{
		internal QualifierType12()
			: base()
		{
		}

		internal QualifierType12(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal QualifierType12(SchemaString newValue)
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
		/// The pattern text is identical to QualifierType14's. A single entry means GetPatternCount
		/// returns 1 and only index 0 is valid.
		/// </summary>
		internal static string[] sPatternValues = { @"R|PRN" };
	} // End of class QualifierType12.
} // End of namespace.
