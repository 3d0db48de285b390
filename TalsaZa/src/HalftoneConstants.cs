/*
 * Two halftone targets: HALFTONE_PRINT is 0 and HALFTONE_VIEW is 1.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum HalftoneConstants
	{
		HALFTONE_PRINT,
		HALFTONE_VIEW
	}
}
