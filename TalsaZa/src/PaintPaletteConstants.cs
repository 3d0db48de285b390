/*
 * Four palette modes, 0 to 3, with the NETSCAPE variants at 2 and 3.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PaintPaletteConstants
	{
		PAINTPALETTE_AUTO,
		PAINTPALETTE_FIXED,
		PAINTPALETTE_AUTONETSCAPE,
		PAINTPALETTE_FIXEDNETSCAPE
	}
}
