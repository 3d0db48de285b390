/*
 * Provides static helpers for searching, editing, splitting and unescaping strings. Every method
 * other than Copy returns a new string or a result value and leaves its input unchanged. Copy
 * overwrites the destination StringBuilder. The search helpers return -1 when nothing matches.
 * SplitString builds on FindFirstOf, and ChangeEscapes builds on IsHexDigit.
 */
namespace Dravonix.Utils;

using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;
using System.Text;

[SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
sealed class StringUtils
{
	public static int FindFirstNotOf(string s, char c)
	{
		return FindFirstNotOf (s,c,0);
	}

	public static int FindFirstNotOf(string s, char c, int offset)
	{
		char[] chars = s.ToCharArray();

		// An offset at or past the end returns -1 without scanning.
		for (int i=offset;i<chars.Length;i++)
			if (c != chars[i])
				return i;
			return -1;
	}

	public static int FindFirstNotOf(string s, string c,int offset)
	{
		char[] chars = s.ToCharArray();

		// Returns the first position whose character does not appear anywhere in the set c.
		for (int i=offset;i<chars.Length;i++)
			if (c.IndexOf(chars[i])==-1)
				return i;
			return -1;
	}

	public static int FindFirstOf(string s, string c)
	{
		return FindFirstOf (s,c,0);
	}

	public static int FindFirstOf(string s, string c, int pos)
	{
		// search each char for first of... that would save a
		// stringbuilder object

		int nResult = Int32.MaxValue;
		// Runs one IndexOf per candidate character and keeps the smallest hit. For s "a;b,c" and c
		// ",;", the hits are 3 and 1, so it returns 1. An empty c returns -1.
		for (int i = 0; i < c.Length; i++)
		{
			int result = s.IndexOf(c[i], pos);
			if (result != -1)
			{
				nResult = (result < nResult) ? result : nResult;
			}
		}
		if (nResult != Int32.MaxValue)
		{
			return nResult;
		}
		return -1;
	}

	public static int FindLastNotOf(string s, char c, int offset)
	{
		// Scans backwards and stops at offset inclusive, so positions before offset are never
		// examined.
		for (int i=s.Length-1;i>=offset;i--)
			if (s[i]!=c)
				return i;
			return -1;
	}

	public static int FindLastNotOf(string s, char c)
	{
		return FindLastNotOf (s,c,0);
	}

	public static int FindLastOf(string s, string c)
	{
		int found;
		// Restarting each search at found+1 lets matches overlap: in "aaaa", searching for "aa"
		// returns 2. If there is no match, found stays -1.
		int past = s.IndexOf(c);

		do
		{
			found = past;
			past = s.IndexOf(c, found + 1);
		}
		while ((past != -1) && (found+1 < s.Length));
		return found;
	}

	public static int FindLastOf(string s, char c)
	{
		int found;
		// For "a.b.c" and '.', found moves from 1 to 3, and the next search returns -1, so the
		// result is 3.
		int past = s.IndexOf(c);

		do
		{
			found = past;
			past = s.IndexOf(c, found + 1);
		}
		while ((past != -1) && (found+1 < s.Length));
		return found;
	}

	public static string Erase(string s, int index)
	{
		return Erase (s, index, 1);
	}

	public static string Erase(string s, int index, int length)
	{
		// Removes length characters starting at index: Erase("abcdef", 2, 3) gives "ab" plus "f",
		// which is "abf".
		StringBuilder sb = new StringBuilder(s.Substring(0, index));
		sb.Append(s.Substring(index+length));
		return sb.ToString();
	}

	public static string SetCharAt(string s, int index, char c)
	{
		StringBuilder sb = new StringBuilder();
		sb.Append(s.Substring(0, index));
		sb.Append(c);
		// index must be within the string. SetCharAt("abc", 1, 'X') gives "aXc".
		if (index != s.Length-1)
			sb.Append(s.Substring(index+1));
		return sb.ToString();
	}

	public static string Insert(string s, int index, string insert)
	{
		// index may range from 0 to s.Length; at s.Length the insert text is appended.
		StringBuilder sb = new StringBuilder(s.Substring(0, index));
		sb.Append(insert);
		sb.Append(s.Substring(index));
		return sb.ToString();
	}

	public static string MakeString(char c, int length)
	{
		char[] newarr = new char[length];
		for (int i=0;i<length;i++)
			newarr[i] = c;
		return new string(newarr);
	}

	public static bool IsHexDigit(char c)
	{
		// This is NOT equivalent to isxdigit....isxdigit seems to accept 
		// ISO-8859-1 accented hex digits, or fullwidth(double byte) hex
		// digits, whereas isHexDigit only accepts basic ASCII
		if (Char.IsDigit(c))
			return true;

		// ToUpper folds 'a' to 'f' onto 'A' to 'F', so both cases pass the range test.
		int n = Char.ToUpper(c);
		if ((n < 'A') || (n > 'F'))
			return false;
		return true;
	}

	public static string Replace(string a, string oldval, string newval)
	{
		int i = 0;
		// Matches are replaced left to right without overlap: Replace("aaa", "aa", "b") gives
		// "ba".
		int index = a.IndexOf(oldval);
		StringBuilder buf = new StringBuilder();
		while (index != -1)
		{
			// first append from i to previous index
			buf.Append(a.Substring(i, index - i));
			// then add newval to buffer
			buf.Append(newval);
			i = index + oldval.Length;
			index = a.IndexOf(oldval, i);
		}
		buf.Append(a.Substring(i));
		return buf.ToString();
	}

	public static byte[] GetBytes(string str)
	{
		// Encoding.Unicode is UTF-16 little-endian with two bytes per character and no byte-order
		// mark. SetBytes reverses this conversion.
		return Encoding.Unicode.GetBytes(str);
	}

	public static string SetBytes(byte[] input)
	{
		return Encoding.Unicode.GetString(input);
	}

	// utility function which will basically copy src into dest, destroying
	// whatever data was previously in dest.
	public static void Copy(StringBuilder dest, StringBuilder src)
	{
		// Setting Length first truncates or pads dest so that it ends up exactly as long as src.
		dest.Length = src.Length;
		for (int i = 0; i < src.Length; i++)
		{
			dest[i] = src[i];
		}
	}

	public static bool sbEndsWith(StringBuilder src, string check)
	{
		if (src.Length < check.Length)
		{
			return false;
		}
		// idx starts where a suffix of check's length would begin in src, and the characters are
		// compared one by one from there.
		int idx = src.Length - check.Length;
		int i = 0;
		while (i < check.Length)
		{
			if (src[idx] != check[i])
			{
				return false;
			}
			i++;
			idx++;
		}
		return true;
	}

	public static void SplitString(string strToSplit, string separators, ArrayList lstStrings, int maxParts)
	{
		// One is subtracted from maxParts so that the last piece keeps the remainder.
		// SplitString("a,b,c", ",", list, 2) adds "a" and then "b,c". A maxParts of 1 or less adds
		// the whole string as one piece.
		maxParts--;
		int parts = 0;
		int start = 0;
		int next = FindFirstOf(strToSplit, separators);
		while (parts < maxParts && next != -1)
		{
			lstStrings.Add(strToSplit.Substring(start, next - start));
			parts++;
			start = next + 1;
			if (start < strToSplit.Length)
			{
				next = FindFirstOf(strToSplit, separators, start);
			}
			else
			{
				next = -1;
			}
		}

		// A separator at the very end, or an empty input, adds no trailing empty string.
		// Consecutive separators do add empty strings.
		if (start < strToSplit.Length)
		{
			lstStrings.Add(strToSplit.Substring(start));
		}
	}

	public static bool SubstringEquals(string str, string sub, int index)
	{
		// This bounds check lets the loop index str without running past its end.
		if (index + sub.Length > str.Length)
		{
			return false;
		}
		int c1 = 0;
		while (c1 < sub.Length)
		{
			if (str[index] != sub[c1])
			{
				return false;
			}
			c1++;
			index++;
		}
		return true;
	}

	// Convert escapes in string
	internal static string ChangeEscapes(string sValue)
	{
		int n = sValue.IndexOf('\\');
		if (n != -1)
		{
			int nBeg = 0;
			StringBuilder sb = new StringBuilder();
			while (n != -1)
			{
				// A backslash in the last position is copied through unchanged together with the
				// rest of the text.
				if ((sValue.Length - n) < 2)
				{
					// not enough chars, append the rest and stop
					sb.Append(sValue.Substring(nBeg));
					break;
				}
				else
				{
					sb.Append(sValue.Substring(nBeg, n - nBeg));
					char esc = sValue[n + 1];
					switch (esc)
					{
						case 'x':
							if ((sValue.Length - n) < 4)
							{
								// A \x with fewer than two following characters sends the search
								// to the end, so the final append copies it as written.
								n = sValue.Length;
							}
							else
							{
								string strVal = sValue.Substring(n + 2, (n + 4) - (n + 2));
								if (StringUtils.IsHexDigit(strVal[0]) && StringUtils.IsHexDigit(strVal[1]))
								{
									sb.Append((char) Convert.ToInt32(strVal, 16));
									nBeg = n + 4;
								}
								else
								{
									// append the \x
									nBeg = n;
								}
								n++;
							}
							break;
						case 'u':
							if ((sValue.Length - n) < 6)
							{
								n = sValue.Length;
							}
							else
							{
								string strVal = sValue.Substring(n + 2, (n + 6) - (n + 2));
								if (StringUtils.IsHexDigit(strVal[0]) && StringUtils.IsHexDigit(strVal[1])
									&& StringUtils.IsHexDigit(strVal[2]) && StringUtils.IsHexDigit(strVal[3]))
								{
									sb.Append((char) Convert.ToInt32(strVal, 16));
									nBeg = n + 6;
								}
								else
								{
									// append the \u
									nBeg = n;
								}
								n++;
							}
							break;
						// Any other escape is kept as written, so "\t" stays "\t" and "\\" stays "\\".
						default:
							sb.Append('\\');
							n++;
							// nBeg now points at the escaped character, so that character is
							// copied with the next chunk of text.
							nBeg = n;
							break;
					}
				}
				
				// Math.Max resumes the search after whichever is further: the consumed escape or
				// the backslash just examined.
				n = sValue.IndexOf('\\', Math.Max(nBeg, n));
				if (-1 == n)
				{
					sb.Append(sValue.Substring(nBeg));
				}
			}	// while n != -1
			sValue = sb.ToString();
		}		// if n != -1
		return sValue;
	}
}
