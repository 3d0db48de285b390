/*
 * Declares ten static string-to-integer lookup tables for the EXIF code. None has an initializer,
 * so each stays null until something assigns it, and all code in the process shares the same
 * instances.
 */
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.Formats.XMP.EXIF
{
	internal class ExifStringTables
	{
		internal static Dictionary<string, int> Table1;

		internal static Dictionary<string, int> Table2;

		internal static Dictionary<string, int> Table3;

		internal static Dictionary<string, int> Table4;

		internal static Dictionary<string, int> Table5;

		internal static Dictionary<string, int> Table6;

		internal static Dictionary<string, int> Table7;

		internal static Dictionary<string, int> Table8;

		internal static Dictionary<string, int> Table9;

		internal static Dictionary<string, int> Table10;
	}
}
