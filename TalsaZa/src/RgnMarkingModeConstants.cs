/*
 * Five marking shapes, from RGNMARK_NONE at 0 to RGNMARK_FREEHAND at 4.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum RgnMarkingModeConstants
	{
		RGNMARK_NONE,
		RGNMARK_RECT,
		RGNMARK_ROUNDRECT,
		RGNMARK_ELLIPSE,
		RGNMARK_FREEHAND
	}
}
