using System;

using Dravonix.Symphonia3;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Number formatter with separate sections for positive and negative values
	/// </summary>
	internal sealed class SectionedNumberFormatter : IFormatter
	{
		/// <summary>
		/// The format string is split into at most two sections: text before the first unescaped
		/// semicolon formats positive values and text after it formats negatives.
		/// </summary>
		private string m_format;
		private IFormatter  m_pPositive, m_pNegative;

		public string FormatInteger(int iValue)
		{
			// Without a negative section, negative values go to the positive formatter as well;
			// zero always goes to the positive one.
			if (iValue < 0 && m_pNegative != null)
			{
				return m_pNegative.FormatInteger(iValue);
			}
			return m_pPositive.FormatInteger(iValue);
		}

		public string FormatDouble(double dValue)
		{
			if (dValue < 0 && m_pNegative != null)
			{
				return m_pNegative.FormatDouble(dValue);
			}
			return m_pPositive.FormatDouble(dValue);
		}

		internal SectionedNumberFormatter(string format)
		{
			m_format = format;
			m_pPositive = null;
			m_pNegative = null;
			string remainingFormat = m_format;

			if (remainingFormat.Length > 0)
			{
				int nextSemicolon;
				int searchFrom = 0;
				do
				{
					nextSemicolon = remainingFormat.IndexOf(';', searchFrom);

					// messy code to understand partial escapes
					if (nextSemicolon != -1)
					{
						// go back in the string to see how many backslashes are there
						int nBackSlashes = 0;
						// Counts the backslashes directly before the semicolon; an odd count means
						// the semicolon itself is escaped, so "a\;b" stays one section while
						// "a\\;b" splits into "a\\" and "b".
						for (int pos = nextSemicolon - 1; pos >= 0 && remainingFormat[pos] == '\\'; pos--, nBackSlashes++);
						if (nBackSlashes%2 == 0)
						{
							// semicolon not escaped
							break;
						}
						searchFrom = nextSemicolon + 1;
					}
				} while (nextSemicolon != -1);

				string sectionFormat;
				if (nextSemicolon != -1)
				{
					sectionFormat = remainingFormat.Substring(0, nextSemicolon);
					// Anything after the positive section is kept for the negative section; an
					// empty format leaves both formatters null.
					remainingFormat = remainingFormat.Substring(nextSemicolon+1);
				}
				else
				{
					sectionFormat = remainingFormat;
					remainingFormat = "";
				}
				m_pPositive = new SimpleNumberFormatter(sectionFormat);
			}

			if (remainingFormat.Length > 0)
			{
				int nextSemicolon;
				int searchFrom = 0;
				do
				{
					nextSemicolon = remainingFormat.IndexOf(';', searchFrom);

					// messy code to understand partial escapes
					if (nextSemicolon != -1)
					{
						// go back in the string to see how many backslashes are there
						int nBackSlashes = 0;
						for (int pos = nextSemicolon - 1; pos >= 0 && remainingFormat[pos] == '\\'; pos--, nBackSlashes++);
						if (nBackSlashes%2 == 0)
						{
							// semicolon not escaped
							break;
						}
						searchFrom = nextSemicolon + 1;
					}
				} while (nextSemicolon != -1);

				string sectionFormat;
				if (nextSemicolon != -1)
				{
					// Only the text up to the next unescaped semicolon is used, so any third
					// section is ignored.
					sectionFormat = remainingFormat.Substring(0, nextSemicolon);
				}
				else
				{
					sectionFormat = remainingFormat;
				}
				m_pNegative = new SimpleNumberFormatter(sectionFormat);
			}
		}

        /// <summary>
        /// Checks the input value against the format, returns an integer if successfull
        /// Will throw an ArgumentException if the format does not match the value
        /// </summary>
        /// <param name="val"></param>
        /// <returns>return the converted integer</returns>
		public int FormatValueAsInteger(string val)
		{
			// Parsing tries the positive section first and only falls back to the negative section
			// when that throws ArgumentException.
			try
			{
				return m_pPositive.FormatValueAsInteger(val);
			}
			catch (ArgumentException ex)
			{
				if(m_pNegative != null)
				{
					return m_pNegative.FormatValueAsInteger(val);
				}
				else
				{
					throw ex;
				}
			}
		}

        /// <summary>
        /// Checks the input value against the format, returns a double if successfull
        /// Will throw an ArgumentException if the format does not match the value
        /// </summary>
        /// <param name="val"></param>
        /// <returns>return the converted double</returns>
		public double FormatValueAsDouble(string val)
		{
			try
			{
				return m_pPositive.FormatValueAsDouble(val); 
			}
			catch (ArgumentException ex)
			{
				if(m_pNegative != null)
				{
					// The negative section's result is negated here, unlike FormatValueAsInteger,
					// which returns the negative section's value unchanged.
					return -m_pNegative.FormatValueAsDouble(val);
				}
				else
				{
					throw ex;
				}
			}
		}

		/// <summary>
		/// Checks the input value against the format, returns a bool if successfull
		/// Will return false if the format does not match the value
		/// </summary>
		/// <param name="val"></param>
		/// <returns>return whether this is a valid value</returns>
		public bool IsValid(string val)
		{
			// Validity means the text parses as a double, so text accepted only as an integer is
			// still reported as valid.
			try
			{
				FormatValueAsDouble(val);
				return true;
			}
			catch (ArgumentException)
			{
				return false;
			}
		}
 	}
}
