/*
 * Holds a string value of the QualifierType14 simple type and exposes its one two-alternative
 * regular expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "QualifierType14".</summary>
	class QualifierType14 : SchemaString
	{
		internal QualifierType14()
			: base()
		{
		}

		internal QualifierType14(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal QualifierType14(SchemaString newValue)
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
		/// The pattern text is identical to QualifierType12's. A single entry means GetPatternCount
		/// returns 1 and only index 0 is valid.
		/// </summary>
		internal static string[] sPatternValues = { @"R|PRN" };
	} // End of class QualifierType14.
} // End of namespace.
