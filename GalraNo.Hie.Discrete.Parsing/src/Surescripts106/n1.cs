/*
 * Limits n to values of at most one character: each value constructor runs n's constructor, which
 * calls n.Validate, then calls this class's Validate, which throws if Value is longer than
 * GetMaxLength.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class n1:n
	{

		#region Constructors
		internal n1()
		{
		}

		internal n1(string newValue):base(newValue)
		{
			Validate();
		}

		internal n1(SchemaString newValue):base(newValue)
		{
			Validate();
		}

		#endregion


		// Validate the value of the object
		internal void Validate() {
			// For example "7" passes, while "12" has length 2, which is more than 1, and throws.
			if (Value.Length > GetMaxLength())
				throw new Exception("Value of n1 is too long.");
		}
		
		// Get string maxlength
		internal int GetMaxLength() {
			return 1;
		}

	}
}
