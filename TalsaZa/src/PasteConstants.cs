/*
 * A single-member enum whose one value, 16384, is the lone bit 0x4000.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PasteConstants
	{
		PASTE_ISREADY = 16384
	}
}
