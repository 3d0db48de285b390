/*
 * Three frame types: RGNFRAME_NONE is 0, STATIC is 1 and ANIMATED is 2.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum RgnFrameTypeConstants
	{
		RGNFRAME_NONE,
		RGNFRAME_STATIC,
		RGNFRAME_ANIMATED
	}
}
