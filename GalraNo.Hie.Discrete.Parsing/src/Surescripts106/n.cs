/*
 * Extends an with one pattern, digits optionally followed by a dot and at least one digit; value
 * constructors pass the value to the base, then call Validate, which makes no checks.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class n:an
	{

		#region Constructors
		internal n()
		{
		}

		internal n(string newValue):base(newValue)
		{
			Validate();
		}

		internal n(SchemaString newValue):base(newValue)
		{
			Validate();
		}

		#endregion


		// Access pattern values
		internal static int GetPatternCount() {
			return sPatternValues.Length;
		}
		
		/// <summary>
		/// sPatternValues has one entry, so only index 0 is valid; any other index throws
		/// IndexOutOfRangeException.
		/// </summary>
		internal static string GetPatternValue(int index) {
			return sPatternValues[index];
		}
		
		// Validate the value of the object
		internal void Validate() {
		}

		#region Private instance variables
		internal static String[] sPatternValues = new String[1] {
			"[0-9]*(\\.[0-9]+)?"
		};
		#endregion

	}
}
