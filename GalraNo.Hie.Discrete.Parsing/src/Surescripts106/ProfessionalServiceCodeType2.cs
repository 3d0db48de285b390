/*
 * Holds a string value of the ProfessionalServiceCodeType2 simple type and exposes its one regular
 * expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "ProfessionalServiceCodeType2".</summary>
	class ProfessionalServiceCodeType2 : SchemaString
	{
		internal ProfessionalServiceCodeType2()
			: base()
		{
		}

		internal ProfessionalServiceCodeType2(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal ProfessionalServiceCodeType2(SchemaString newValue)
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
		/// The pattern text is identical to ProfessionalServiceCodeType's, with the same
		/// twenty-five alternatives. A single entry means GetPatternValue accepts only index 0.
		/// </summary>
		internal static string[] sPatternValues = { @"00|AS|CC|DE|DP|FE|GP|MA|MB|M0|MP|MR|PA|PE|PH|PM|P0|PT|R0|RT|SC|SW|TC|TH|ZZ" };
	} // End of class ProfessionalServiceCodeType2.
} // End of namespace.
