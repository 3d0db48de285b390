using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace GalraNo.briraRa.Core
{
    /// <summary>
    /// Visual Basic's pattern matching for C# callers.
    /// </summary>
    public static class VBHelpers
    {
        /// <summary>
        /// VB's Like, case-insensitive: * any run of characters, ? one character, # one digit,
        /// [list] one character of the list. The whole text must fit the pattern; a null text fits nothing.
        /// </summary>
        public static bool Match(string text, string pattern)
        {
            if (text == null || pattern == null)
                return false;
            return LikeOperator.LikeString(text, pattern, CompareMethod.Text);
        }
    }
}
