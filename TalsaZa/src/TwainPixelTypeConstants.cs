/*
 * DEFAULT is -1, so the implicit members after it count on from 0: HALF is 0 and PALETTE is 3.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum TwainPixelTypeConstants
	{
		TWAIN_PIX_DEFAULT = -1,
		TWAIN_PIX_HALF,
		TWAIN_PIX_GRAY,
		TWAIN_PIX_RGB,
		TWAIN_PIX_PALETTE
	}
}
