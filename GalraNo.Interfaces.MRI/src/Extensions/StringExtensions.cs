/*
 * String helpers that split dotted service names by counting and locating periods.
 */
using System.Linq;

namespace GalraNo.Interfaces.MRI.Extensions
{
    public static class StringExtensions
    {
        /// <summary>
        /// Returns the index of the nth match, or -1 if there are fewer than n, and any n of 1 or
        /// less gives the first match. For example, "a.b.c" with '.' and 2 finds 1, then searches
        /// from 2 and finds 3.
        /// </summary>
        public static int GetIndexOfNthOccurenceOfChar(this string theString, char searchChar, int occurence)
        {
            int index = theString.IndexOf(searchChar);

            if (occurence <= 1)
            {
                return index;
            }

            for (int i = 2; i <= occurence; i++)
            {
                index = theString.IndexOf(searchChar, index + 1);

                if (index < 0)
                {
                    return index;
                }
            }

            return index;
        }

        public static int CountOccurences(this string theString, char searchChar)
        {
            return theString.Count(c => c == searchChar);
        }
    }
}
