/*
 * Two polygon fill rules: L_POLY_WINDING is 0 and L_POLY_ALTERNATE is 1.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum RgnPolygonFillModeConstants
	{
		L_POLY_WINDING,
		L_POLY_ALTERNATE
	}
}
