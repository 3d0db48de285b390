/*
 * Single-bit flags 1, 2, 4 and 8 that can be combined, e.g. TOPLEFT | LSB = 9.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum LoadInfoFlagConstants
	{
		LOADINFO_TOPLEFT = 1,
		LOADINFO_ORDERRGB = 2,
		LOADINFO_WHITEONBLACK = 4,
		LOADINFO_LSB = 8
	}
}
