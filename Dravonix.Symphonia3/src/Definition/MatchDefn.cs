using System;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>Represents the matching criteria for OR'd messages</summary>
	/// <remarks>Also may represent a validation criteria</remarks>
	internal sealed class MatchDefn
	{
		private string fieldPath;
		private string sValue;
		private StringValidator regExp;

        #region Properties
		
		internal string FieldPath { get { return fieldPath; } }
		internal StringValidator Validator { get { return regExp; } }
        internal string Value { get { return sValue; } }
        #endregion

		internal MatchDefn()
		{

		}

		internal void Load(DefinitionStream stream, int version)
		{
			// Versions below 512 store no match criteria, so every field stays null.
			if (version >= 512)
			{
				fieldPath = stream.ReadString();
				
				//after version 832, we have unicode strings for all
				if (version >= 832)
				{
					// From version 832 on the value is a wide string; older versions use the
					// narrow string form.
					sValue = stream.ReadWideString();
				}
				else
				{
					sValue = stream.ReadString();
				}

				// Dots in the field path become slashes.
				fieldPath = fieldPath.Replace('.', '/');
				// A validator is built only when both the value and the field path are non-empty;
				// otherwise it stays null.
				if (sValue.Length > 0 && fieldPath.Length >0 )
				{
					try
					{
						// A value that is not a valid regular expression leaves the validator
						// null, and the match falls back to equality.
						regExp = new StringValidator(sValue);
					}
					catch (ArgumentException) 
					{
						//if it's not a  proper regexp, we just check for equality 
						regExp = null;
					}
				}
			}
		}

		
	}
}
