/*
 * Holds a string value of the ProductCodeQualifierType simple type and exposes its one regular
 * expression, an alternation of three codes, through GetPatternCount and GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD simpleType "ProductCodeQualifierType".</summary>
	class ProductCodeQualifierType : SchemaString
	{
		internal ProductCodeQualifierType()
			: base()
		{
		}

		internal ProductCodeQualifierType(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal ProductCodeQualifierType(SchemaString newValue)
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
		/// There is one entry, so GetPatternCount returns 1, and any index other than 0 passed to
		/// GetPatternValue throws IndexOutOfRangeException.
		/// </summary>
		internal static string[] sPatternValues = { @"ND|MF|UP" };
	} // End of class ProductCodeQualifierType.
} // End of namespace.
