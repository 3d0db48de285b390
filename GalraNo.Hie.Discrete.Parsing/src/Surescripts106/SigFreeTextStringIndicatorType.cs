using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Error;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	///	SigFreeTextStringIndicatorType is derived from SchemaString, which is derived from string.
	/// </summary>
	internal class SigFreeTextStringIndicatorType : SchemaString
	{
		/// <summary>
		/// Initializes a new instance of SigFreeTextStringIndicatorType
		/// </summary>
		internal SigFreeTextStringIndicatorType()
			:
			base()
		{
		}

		/// <summary>
		/// Initializes a new instance of SigFreeTextStringIndicatorType
		/// </summary>
		internal SigFreeTextStringIndicatorType(string newValue)
			:
			base(newValue)
		{
			// Validation runs only when a value is supplied. The parameterless constructor skips
			// it.
			Validate();
		}

		/// <summary>
		/// Initializes a new instance of SigFreeTextStringIndicatorType
		/// </summary>
		internal SigFreeTextStringIndicatorType(SchemaString newValue)
			:
			base(newValue)
		{
			Validate();
		}

		internal static int GetPatternCount()
		{
			// The count is the number of pattern strings, not alternatives: here 1, even though
			// that one string lists three alternatives.
			return(sPatternValues.Length);
		}

		internal static string GetPatternValue(int index)
		{
			// An index outside 0 to GetPatternCount() - 1 throws IndexOutOfRangeException.
			return(sPatternValues[index]);
		}

		/// <summary>
		/// This is one pattern that accepts the single character 1, 2 or 3.
		/// </summary>
		internal static string[] sPatternValues = new string[] 
		{
			"1|2|3"
		};

		internal void Validate()
		{
		}
	}
}
