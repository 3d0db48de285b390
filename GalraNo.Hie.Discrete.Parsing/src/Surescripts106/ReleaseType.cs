/*
 * Holds a release string tied to a single pattern value, "006". Each constructor that takes a
 * value runs Validate after the SchemaString base constructor.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

#pragma warning disable 1591
	internal class releaseType : SchemaString
	{
		// default constructor binds to a null XmlNode
		internal releaseType() { }

		internal releaseType(String newValue) : base(newValue) { Validate(); }

		internal releaseType(SchemaString newValue) : base(newValue) { Validate(); }

		#region Pattern

		internal static String[] sPatternValues = 
            new String[] {"006"};

		internal static int GetPatternCount() {
			return sPatternValues.Length;
		}

		/// <summary>
		/// Only index 0 exists, so any other index throws IndexOutOfRangeException from the array
		/// access.
		/// </summary>
		internal static String GetPatternValue(int index) {
			return sPatternValues[index];
		}

		#endregion


		#region Validate
		internal void Validate() {
		}
		#endregion

	}
#pragma warning restore 1591
}
