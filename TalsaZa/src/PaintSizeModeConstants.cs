/*
 * Five sizing modes, from PAINTSIZEMODE_NORMAL at 0 to PAINTSIZEMODE_ZOOM at 4.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PaintSizeModeConstants
	{
		PAINTSIZEMODE_NORMAL,
		PAINTSIZEMODE_STRETCH,
		PAINTSIZEMODE_FITSIDES,
		PAINTSIZEMODE_FIT,
		PAINTSIZEMODE_ZOOM
	}
}
