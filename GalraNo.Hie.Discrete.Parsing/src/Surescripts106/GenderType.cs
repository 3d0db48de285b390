/*
 * Holds a gender code as a SchemaString with one listed pattern; the string constructors call
 * Validate, which returns at once, so no value is checked against the pattern.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	// GenderType
	internal class GenderType : SchemaString
	{
		internal static string[] sPatternValues = new string []
				{"M|F|U"};

		internal GenderType()
		{
		}

		internal GenderType(string newValue) : base(newValue)
		{
			Validate();
		}

		internal GenderType(SchemaString newValue) : base(newValue)
		{
			Validate();
		}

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
			return;
		}
	}
}
