/*
 * Holds one static map from string names to integer indexes, shared by every user.
 */
using System.Collections.Generic;

namespace ColorConversion;

internal class LookupTables
{
	internal static Dictionary<string, int> NameIndex;
}
