/*
 * Holds two static dictionaries from string to int; each stays null until some code assigns it.
 */
using System.Collections.Generic;

namespace ImageGear.Formats.PDF.Internal
{
	internal class NameCodeTables
	{
		internal static Dictionary<string, int> NameTable;
		internal static Dictionary<string, int> AliasTable;
	}
}
