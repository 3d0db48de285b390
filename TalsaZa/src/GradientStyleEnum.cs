/*
 * Lists gradient directions numbered implicitly from 0, LEFT_TO_RIGHT, to 15, ELLIPSE_FROM_CENTER.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum GradientStyleEnum
	{
		EFX_GRADIENT_LEFT_TO_RIGHT,
		EFX_GRADIENT_RIGHT_TO_LEFT,
		EFX_GRADIENT_TOP_TO_BOTTOM,
		EFX_GRADIENT_BOTTOM_TO_TOP,
		EFX_GRADIENT_OUT_TO_CENTER,
		EFX_GRADIENT_CENTER_TO_OUT,
		EFX_GRADIENT_DIAG_TL_TO_BR,
		EFX_GRADIENT_DIAG_BR_TO_TL,
		EFX_GRADIENT_DIAG_TR_TO_BL,
		EFX_GRADIENT_DIAG_BL_TO_TR,
		EFX_GRADIENT_DIAG_TLBR_TO_CENTER,
		EFX_GRADIENT_DIAG_CENTER_TO_TLBR,
		EFX_GRADIENT_DIAG_TRBL_TO_CENTER,
		EFX_GRADIENT_DIAG_CENTER_TO_TRBL,
		EFX_GRADIENT_ELLIPSE_TO_CENTER,
		EFX_GRADIENT_ELLIPSE_FROM_CENTER,
		/// <summary>
		/// This is an alias of the last member, value 15, not a separate style. A style added after
		/// ELLIPSE_FROM_CENTER needs this alias moved to it.
		/// </summary>
		EFX_GRADIENT_MAX = EFX_GRADIENT_ELLIPSE_FROM_CENTER
	}
}
