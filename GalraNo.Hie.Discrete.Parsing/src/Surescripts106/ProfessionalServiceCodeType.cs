/*
 * Holds a string value of the ProfessionalServiceCodeType simple type and exposes its one regular
 * expression through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "ProfessionalServiceCodeType".</summary>
	class ProfessionalServiceCodeType : SchemaString
	{
		internal ProfessionalServiceCodeType()
			: base()
		{
		}

		internal ProfessionalServiceCodeType(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal ProfessionalServiceCodeType(SchemaString newValue)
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
		/// This is one regex of twenty-five alternatives. It has no ^ or $ anchors: XSD patterns
		/// always match the whole value, but a .NET Regex needs explicit anchors to do the same.
		/// </summary>
		internal static string[] sPatternValues = { @"00|AS|CC|DE|DP|FE|GP|MA|MB|M0|MP|MR|PA|PE|PH|PM|P0|PT|R0|RT|SC|SW|TC|TH|ZZ" };
	} // End of class ProfessionalServiceCodeType.
} // End of namespace.
