/*
 * Single-bit flags 1, 2, 4 and 8 that can be combined, e.g. SHOWUI | KEEPOPEN = 9.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum TwainFlagsConstants
	{
		TWAIN_SHOWUI = 1,
		TWAIN_SHOWSTATUS = 2,
		TWAIN_NATIVEXFER = 4,
		TWAIN_KEEPOPEN = 8
	}
}
