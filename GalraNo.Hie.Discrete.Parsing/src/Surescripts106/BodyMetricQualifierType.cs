using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Restriction class for BodyMetricQualifierType.
	/// </summary>
	internal class BodyMetricQualifierType : SchemaString
	{
		/// <summary>
		/// Default constructor for BodyMetricQualifierType.
		/// </summary>
		internal BodyMetricQualifierType() {}
		/// <summary>
		/// Constructor for BodyMetricQualifierType.
		/// </summary>
		/// <param name="newValue">SchemaString containing valid value.</param>
		internal BodyMetricQualifierType(SchemaString newValue) : base(newValue)
		{
			// The base constructor stores the value first, so Validate sees it.
			Validate();
		}

		/// <summary>
		/// Constructor for BodyMetricQualifierType.
		/// </summary>
		/// <param name="newValue">string containing valid value.</param>
		internal BodyMetricQualifierType(string newValue) : base(newValue)
		{
			// The value is stored by the base constructor before Validate runs.
			Validate();
		}

		internal static int GetPatternCount()
		{
          return(sPatternValues.Length);
		}

		internal static string GetPatternValue(int index)
		{
          // The valid indexes are 0 to GetPatternCount() - 1. Any other index throws
          // IndexOutOfRangeException.
          return(sPatternValues[index]);
		}

		/// <summary>
		/// A single pattern. Read as a regular expression, its alternation accepts exactly "1" or
		/// "2", so GetPatternCount returns 1.
		/// </summary>
		internal static string[] sPatternValues = new System.String[]{"1|2"};

		internal void Validate()
		{
		}
	}
}
