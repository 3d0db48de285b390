/*
 * Wraps a coded schema value: the string and SchemaString constructors pass the value to the
 * SchemaCoded base and then call Validate, and the static members expose one pattern string.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class PatientRelationshipType3: SchemaCoded
	{
		internal PatientRelationshipType3()
			: base()
		{
		}

		internal PatientRelationshipType3(string newValue)
			: base(newValue)
		{
			Validate();
		}

		internal PatientRelationshipType3(SchemaString newValue)
			: base(newValue)
		{
			Validate();
		}

		internal static int GetPatternCount()
		{
			return sPatternValues.Length;
		}

		/// <summary>
		/// Only index 0 is valid, because the array holds one entry; any other index throws
		/// IndexOutOfRangeException from the array access.
		/// </summary>
		internal static string GetPatternValue(int index)
		{
			return sPatternValues[index];
		}

		internal void Validate()
		{
		}

		internal static string[] sPatternValues =
		{
			"1|2|3|4"
		};
	}
}
