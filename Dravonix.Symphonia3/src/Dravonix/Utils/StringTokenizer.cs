/*
 * Splits a string on a separator that may be several characters long, and yields the pieces
 * through foreach. Each GetEnumerator call creates an independent enumerator. Null or empty
 * arguments are rejected only at that point, not in the constructor. The enumerator tracks the
 * current token's start index and length. Interior and leading empty tokens are produced, but a
 * trailing separator adds no final empty token.
 */
namespace Dravonix.Utils;

using System;
using System.Collections;

sealed class StringTokenizer : IEnumerable
{
  string val;
  string sep;

  public StringTokenizer(string val, string sep)
  {
    this.val = val;
    this.sep = sep;
  }
  public IEnumerator GetEnumerator() 
  {
		return new StringTokenizerEnumerator(val, sep);
  }

	sealed class StringTokenizerEnumerator : IEnumerator
	{
	  string val;
	  string sep;
	  int index;
	  int length;

	  internal StringTokenizerEnumerator(string val, string sep)
	  {
			if (val == null)
			{
				throw new ArgumentException("val is null", "val");
			}
			if (sep == null)
			{
				throw new ArgumentException("sep is null", "sep");
			}
			if (sep.Length == 0)
			{
				throw new ArgumentException("sep is empty", "sep");
			}
	    this.val = val;
	    this.sep = sep;
	    // An index of -1 marks the position before the first token. Reset and the first MoveNext
	    // rely on this value.
	    index = -1;
			length = -1;
	  }

		public object Current 
		{
			get 
			{
				if ((index < 0) || (index >= val.Length))
				{
					throw new InvalidOperationException("No current token");
				}
				return val.Substring(index, length);
			}
		}

		public void Reset()
		{
			index = -1;
		}

		public bool MoveNext() 
		{
			// end of string
			if (index >= val.Length)
			{
				// Once a MoveNext has returned false past the end, index is at or beyond
				// val.Length, so any further call throws until Reset.
				throw new InvalidOperationException("Enumerator is past the end of the value - call Reset()");
			}
	
			// this is the first call to MoveNext
			if (index < 0)
			{
				// string is empty, return false
				if (val.Length == 0)
				{
					return false;
				}
				index = 0;
				// scan for separator
				length = val.IndexOf(sep);
				if (length < 0)
				{
					// separator not found, return entire string
					length = val.Length;
				}
			}
			else
			{
				// For "a,,b" with ",", the tokens go "a" (index 0, length 1), then "" (index 2,
				// length 0), then "b" (index 3, length 1).
				index += length;	// skip over token
				if (index >= val.Length) 
				{
					return false;
				}
		
				index += sep.Length;// skip over separator
				// A separator that ends the string finishes enumeration here. For "a,b," the last
				// token is "b".
				if (index >= val.Length) 
				{
					return false;
				}
		
				int ndx = val.IndexOf(sep, index); // find next separator
				if (ndx >= 0) 
				{
					length = (ndx - index);
				} 
				else 
				{
					length = (val.Length - index);
				}
			}
	
			return true;
		}
	}
}
