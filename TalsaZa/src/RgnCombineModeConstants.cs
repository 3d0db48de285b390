/*
 * Seven region combine modes, from L_RGN_AND at 0 to L_RGN_SETNOT at 6.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum RgnCombineModeConstants
	{
		L_RGN_AND,
		L_RGN_SET,
		L_RGN_ANDNOTBITMAP,
		L_RGN_ANDNOTRGN,
		L_RGN_OR,
		L_RGN_XOR,
		L_RGN_SETNOT
	}
}
