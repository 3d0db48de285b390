using System;
using System.Globalization;
using System.Text;

using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary >
	/// Basic formatter used inside of code that uses simple formats to determine numbers that
	/// matter
	/// </summary >
	/// <remarks>
	/// SimpleNumberFormatter is different from .NET's NumberFormatter, because it doesn't limit
	/// the acceptable format identifier characters, doesn't mix and match format characters, and
	/// has different-behaving escaping. With SimpleNumberFormatter, you can use letters for format
	/// characters at will, unlike .NET's formatter, which limits you to those designated in the
	/// MSDN. Formatting numbers in different formatters cannot be pulled from .NET's formatter 
	/// either, as different cultures have their own decimal and thousands separator - simple
	/// formatter uses English's thousands and decimal separators, because that is how MV defines
	/// their formatters.
	/// </remarks>
	internal sealed class SimpleNumberFormatter : IFormatter
	{
		/// <summary >
		/// Standard integer formatter, used when only an integer is required (e.g. count and length)
		/// </summary >
		/// <param name="iValue">Value to format</param >
		/// <returns >Formatted result</returns >
		public string FormatInteger(int iValue)
		{
			// Integers go through the same double path, so integer output follows the same mask
			// rules as doubles.
			return FormatValue(iValue);
		}

		/// <summary >
		/// Standard double formatter
		/// </summary >
		/// <param name="dValue">Value to format</param >
		/// <returns >Formatted result</returns >
		public string FormatDouble(double dValue)
		{
			return FormatValue(dValue);
		}

		/// <summary >
		/// Don't use this, use FormatInteger or FormatDouble
		/// </summary >
		/// <param name="dValue">The value to format</param >
		/// <returns >The formatted value</returns >
		private string FormatValue(double dValue)
		{
			// Get the divided number
			double dDividedValue = dValue/m_divisor;
			// The sign is handled apart so the digit walks below only ever see digits and the
			// decimal point.
			bool bNegative = false;

			// We don't want to deal with a negative number, but don't throw the negative
			// away, as we are going to want to put it back on a bit.
			if (dDividedValue < 0)
			{
				dDividedValue = -dDividedValue;
				bNegative = true;
			}

			// The mask built in the constructor has one digit slot per mask digit plus a spare, so
			// ToString never drops integer digits here.
			string val = dDividedValue.ToString(m_tostringformatter, CultureInfo.InvariantCulture);

			// Trim off leading zeroes
			int nFirstNonZero = StringUtils.FindFirstNotOf(val, '0');
			// A value of zero leaves no non-zero character, so the string is kept whole in that
			// case.
			if (nFirstNonZero != -1)
			{
				val = val.Substring(nFirstNonZero);
			}

			// Trim off trailing zeroes
			int lastnonzero;

			// Trailing zeroes are trimmed only when the mask has decimals; for integer masks they
			// are significant digits.
			if (m_decimals != 0 && val.IndexOf('.') != -1)
			{
				lastnonzero = StringUtils.FindLastNotOf(val, '0');
				// An all-zero string becomes empty, so the later digit count is zero.
				if (lastnonzero == -1)
				{
					val = "";
				}
				else if (lastnonzero < val.Length - 1)
				{
					val = StringUtils.Erase(val, lastnonzero + 1);
				}
			}

			// Count number of digits and the amount of decimal digits
			int digits = 0;
			int decimaldigits = 0;
			bool afterdec2 = false;
			for (int i = 0; i < val.Length; ++i)
			{
				if (Char.IsDigit(val[i]))
				{
					++digits;
					if (afterdec2)
					{
						++decimaldigits;
					}
				}
				if (val[i] == '.')
				{
					afterdec2 = true;
				}
			}


			StringBuilder num = new StringBuilder();

			// Resolve all literals at the beginning
			int nPos;
			char c;
			for (nPos = 0; nPos < m_format.Length; ++nPos)
			{
				c = m_format[nPos];

				if (c == '#' || c == '0')
					break;
				else if (c == '.' || c == '.')
					break;
				else if (c == '\\' && nPos < m_format.Length - 1)
				{
					// Escaping functionality
					++nPos;
					num.Append((char) (m_format[nPos] & '\x007F'));
				}
				else
				{
					num.Append(c);
				}
			}

			// If we're already at the end, then return that number!
			if (nPos == m_format.Length)
			{
				return num.ToString();
			}

			// Resolve extra beginning digits
			int parspos = 0;

			// Integer digits beyond what the mask holds are written out first, so a value never
			// gets truncated. For example, 12345 against "###" emits "12" here and leaves three
			// digits for the mask.
			while ((digits - decimaldigits) > (m_digits - m_decimals))
			{
				num.Append(val[parspos]);
				// A comma follows every digit whose remaining count is 4, 7, 10 and so on, which
				// places thousands separators counted from the right.
				if (m_thousep && (digits - decimaldigits) != 1 && (digits - decimaldigits)%3 == 1)
				{
					num.Append(',');
				}
				--digits;
				++parspos;
			}

			// Resolve beginning digits that don't push out of zone
			int digcount = m_digits;
			int deccount = m_decimals;

			// Mask slots with no matching value digit are used up here: '#' prints nothing while
			// '0' prints a zero.
			while ((digcount - deccount) > (digits - decimaldigits))
			{
				if (m_format[nPos] == '#')
				{
					--digcount;
				}
				else if (m_format[nPos] == '\\' && nPos < m_format.Length - 1)
				{
					// Escaping functionality
					++nPos;
					num.Append((char) (m_format[nPos] & '\x007F'));
				}
				else
				{
					num.Append(m_format[nPos]);
					if (m_format[nPos] == '0')
					{
						if (m_thousep && (digcount - deccount) != 1 && (digcount - deccount)%3 == 1)
						{
							num.Append(',');
						}
						--digcount;
					}
				}
				++nPos;
			}

			// Resolve beginning digits
			while (digcount > deccount)
			{
				if (m_format[nPos] == '#' || m_format[nPos] == '0')
				{
					num.Append(val[parspos]);
					++parspos;
					if (m_thousep && (digcount - deccount) != 1 && (digcount - deccount)%3 == 1)
					{
						num.Append(',');
					}
					--digcount;
					--digits;
				}
				else if (m_format[nPos] == '\\' && nPos < m_format.Length - 1)
				{
					// Escaping functionality
					++nPos;
					num.Append((char) (m_format[nPos] & '\x007F'));
				}
				else
				{
					num.Append(m_format[nPos]);
				}
				++nPos;
			}

			// Add any decimal point, as well as any literals in between
			if (parspos < val.Length && val[parspos] == '.')
			{
				++parspos;
			}

			// Literals between the integer digits and the decimal marker are copied as they are.
			while (nPos < m_format.Length && (m_format[nPos] != '.' && m_format[nPos] != 'v'))
			{
				num.Append(m_format[nPos]);
				++nPos;
			}

			if (nPos < m_format.Length && m_format[nPos] == '.')
			{
				num.Append(m_format[nPos]);
				++nPos;
			}
			else if (nPos < m_format.Length && m_format[nPos] == 'v')
			{
				++nPos;
			}

			// Resolve decimal digits and trailing literals until we run out of characters
			while (nPos < m_format.Length)
			{
				if (deccount != 0 &&
				    (m_format[nPos] == '#' ||
				     m_format[nPos] == '0'))
				{
					// There are still decimals left to resolve, so either use whatever
					// is still in the value, or if we don't have any
					if (decimaldigits != 0)
					{
						num.Append(val[parspos]);
						++parspos;
						--decimaldigits;
					}
					else if (m_format[nPos] == '0')
					{
						num.Append('0');
					}
					--deccount;
				}
				else if (m_format[nPos] == '\\' && nPos < m_format.Length - 1)
				{
					// Escaping functionality
					++nPos;
					num.Append((char) (m_format[nPos] & '\x007F'));
				}
				else
				{
					num.Append(m_format[nPos]);
				}
				++nPos;
			}

			if (bNegative)
			{
				num.Insert(0, '-');
			}

			// The constructor set the high bit on each escaped character so it can't match '#',
			// '0', '.' or ','; this clears it again before the string is returned.
			for (int i = 0; i < num.Length - 1; ++i)
			{
				if (num[i] == '\\')
				{
					num[i + 1] = (char) (num[i + 1] & ~'\x0080');
				}
			}

			return num.ToString();
		}

		/// <summary >
		/// Object initializer.
		/// </summary >
		/// <param name="format">The format to parse</param >
		internal SimpleNumberFormatter(string format)
		{
			// Set default values
			m_format = format;
			m_divisor = 1;
			m_thousep = false;

			// Setting the high bit on every escaped character keeps the searches below from
			// treating it as a mask character.
			for (int i = 0; i < m_format.Length - 1; ++i)
			{
				if (m_format[i] == '\\')
				{
					m_format = StringUtils.SetCharAt(m_format, i + 1, (char) (m_format[i + 1] | '\x0080'));
				}
			}

			m_decimalpos = StringUtils.FindFirstOf(m_format, ".v");
			if (m_decimalpos == -1)
			{
				m_decimalpos = m_format.Length;
			}

			// Each comma just before the decimal position scales by 1000, so "#,##0," shows
			// thousands: 12345 comes out as "12".
			while (m_decimalpos > 0 && m_format[m_decimalpos - 1] == ',')
			{
				m_format = StringUtils.Erase(m_format, m_decimalpos - 1, 1);
				m_divisor *= 1000;
				--m_decimalpos;
			}

			if (m_format.IndexOf(',') != -1)
			{
				m_thousep = true;
				int pos = m_format.IndexOf(',');
				// All remaining commas before the decimal position are removed, and their presence
				// is recorded only in m_thousep.
				while (pos != -1 && pos < m_decimalpos)
				{
					m_format = StringUtils.Erase(m_format, pos, 1);
					--m_decimalpos;
					pos = m_format.IndexOf(',', pos - 1);
				}
			}

			// A '%' divides the divisor by 100, so 0.25 is formatted as 25.
			if (m_format.IndexOf('%') != -1)
			{
				m_divisor /= 100;
			}

			int replacepos = m_format.IndexOf('0');
			int findpos;
			// From the first '0' up to the decimal position every '#' turns into '0', so "#0#"
			// becomes "#00".
			if (replacepos != -1)
			{
				for (findpos = replacepos; findpos < m_decimalpos; ++findpos)
				{
					if (m_format[findpos] == '#')
					{
						m_format = StringUtils.SetCharAt(m_format, findpos, '0');
					}
				}
			}

			replacepos = StringUtils.FindLastOf(m_format, '0');
			// After a 'v' all decimal slots become '0', because an implied decimal point needs a
			// fixed width.
			if (m_decimalpos < m_format.Length && m_format[m_decimalpos] == 'v')
			{
				replacepos = m_format.Length - 1;
			}
			if (replacepos != -1)
			{
				for (findpos = replacepos; findpos > m_decimalpos; --findpos)
				{
					if (m_format[findpos] == '#')
					{
						m_format = StringUtils.SetCharAt(m_format, findpos, '0');
					}
				}
			}

			m_digits = 0;
			m_decimals = 0;

			for (int i = 0; i < m_format.Length; ++i)
			{
				if (m_format[i] == '#' || m_format[i] == '0')
				{
					++m_digits;
					if (i > m_decimalpos)
					{
						++m_decimals;
					}
				}
			}

			StringBuilder str = new StringBuilder();
			// One extra integer '#' is added when there are decimals; for two digits and one
			// decimal this gives "###.#".
			if (m_decimals != 0)
			{
				str.Append('#', m_digits + 1);
			}
			else
			{
				str.Append('#', m_digits);
			}
			str.Append('.');
			str.Append('#', m_decimals);

			m_tostringformatter = str.ToString();
		}

		/// <summary >
		/// Formats a value, using the format identified with this formatter, into an integer.
		/// </summary >
		/// <param name="val">The value to format</param >
		/// <returns >The integer form of the value within, using the format this formatter is
		/// 	initialized with</returns >
		public int FormatValueAsInteger(string val)
		{
			try
			{
				return (int) FormatValue(val);
			}
			catch (FormatException e)
			{
				throw new ArgumentException("Invalid integer format", e);
			}
		}

		/// <summary >
		/// Formats a value, using the format identified with this formatter, into a double. 
		/// For your general formatting needs, this will handle your double needs. 
		/// </summary >
		/// <param name="val">The value to format</param >
		/// <returns >The double form of the value within, using the format this formatter is
		/// 	initialized with</returns >
		public double FormatValueAsDouble(string val)
		{
			try
			{
				return FormatValue(val);
			}
			catch (FormatException e)
			{
				throw new ArgumentException("Invalid double format", e);
			}
		}

		/// <summary >
		/// Don't use this.
		/// </summary >
		/// <param name="val">The value to format</param >
		/// <returns >The formatted form of that value with this dat format.</returns >
		private double FormatValue(string val)
		{
			int parspos = 0;

			// Support for negative numbers
			bool bNegative = false;
			// A leading '-' is taken as the sign only when the mask does not itself start with a
			// literal '-'.
			if (val.Length > 0 && val[parspos] == '-' && m_format[0] != '-')
			{
				bNegative = true;
				val = val.Substring(1);
			}

			// For 'v' masks, the last varcount characters of the input are taken as decimals and a
			// '.' is put in front of them. With "##v##", the input "1234" becomes "12.34".
			if (m_decimalpos < m_format.Length && m_format[m_decimalpos] == 'v' && m_decimals != 0)
			{
				int varcount = 0;
				for (int i = m_decimalpos + 1; i < m_format.Length; ++i)
				{
					if (m_format[i] != '\\')
					{
						++varcount;
					}
				}
				val = val.Substring(0, val.Length - varcount) + "." +
				      val.Substring(val.Length - varcount);
			}

			int pos = 0;
			int tempPos;
			// Each round of this loop handles one run of literals in the mask and then one run of
			// digits in the value.
			while ((tempPos = StringUtils.FindFirstNotOf(m_format, "0#", pos)) != -1)
			{
				if (tempPos == pos)
				{
					if (m_format[pos] == 'v' || m_format[pos] == '.')
					{
						++parspos;
						++pos;
						continue;
					}

					// If we have to go past some literals to get to the next open spot
					while (pos < m_format.Length && parspos < val.Length &&
					       m_format[pos] != '#' &&
					       m_format[pos] != '0' &&
					       m_format[pos] != '.' &&
					       m_format[pos] != 'v')
					{
						// Each matched literal is erased from val instead of being skipped, so
						// parspos keeps indexing the next digit.
						if (pos < m_format.Length - 1 && m_format[pos] == '\\' && (m_format[pos + 1] & '\x007F') == val[parspos])
						{
							// Handling for escapes
							pos += 2;
							val = StringUtils.Erase(val, parspos);
						}
						else if (m_format[pos] == val[parspos])
						{
							++pos;
							val = StringUtils.Erase(val, parspos);
						}
						else
						{
							break;
						}
					}
					// If no literal matched, the value does not fit the mask.
					if (pos == tempPos)
					{
						throw new ArgumentException("Value does not match formatter");
					}
					continue;
				}

				while (parspos < val.Length)
				{
					if (Char.IsDigit(val[parspos]))
					{
						++parspos;
					}
					else if (val[parspos] == ',' && pos <= m_decimalpos)
					{
						val = StringUtils.Erase(val, parspos);
					}
					else
					{
						break;
					}
				}
				pos = tempPos;
			}

			// Get the value into a double or an integer, depending on what kind of number it is
			double val2;
			// Integer masks go through Int64.Parse, which rejects a decimal point and throws
			// FormatException.
			if (m_decimals == 0)
			{
				val2 = Int64.Parse(val);
			}
			else
			{
				val2 = Double.Parse(val);
			}
			// Multiplying by the divisor reverses the scaling done during formatting.
			val2 *= m_divisor;

			if (!bNegative)
			{
				return val2;
			}
			else
			{
				return -val2;
			}
		}

		/// <summary >
		/// Determines whether or not a specified value fits with this format
		/// </summary >
		/// <param name="val">The value to check for validity</param >
		/// <returns >True if the value conforms to the specification of its format, false otherwise</returns >
		public bool IsValid(string val)
		{
			// Validity is checked by a full parse, so anything that parses under this mask counts
			// as valid.
			try
			{
				FormatValueAsDouble(val);
			}
			catch (ArgumentException)
			{
				return false;
			}
			return true;
		}

		#region Member Variables

		private string m_format;
		private double m_divisor;
		private bool m_thousep;
		private int m_decimalpos;
		private int m_digits;
		private int m_decimals;
		private string m_tostringformatter;

		#endregion // Member Variables
	};
}
