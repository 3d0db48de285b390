/*
 * Two dithering modes: PAINTDITHER_ORDERED is 0 and PAINTDITHER_DIFFUSION is 1.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PaintDitherConstants
	{
		PAINTDITHER_ORDERED,
		PAINTDITHER_DIFFUSION
	}
}
