/*
 * Fill patterns numbered implicitly from 0, SOLID, to 7, DIAG_CROSS.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PatternStyleEnum
	{
		EFX_PATTERN_SOLID,
		EFX_PATTERN_TRANSPARENT,
		EFX_PATTERN_HORZ_LINE,
		EFX_PATTERN_VERT_LINE,
		EFX_PATTERN_DOWNWARD_DIAG,
		EFX_PATTERN_UPWARD_DIAG,
		EFX_PATTERN_CROSS,
		EFX_PATTERN_DIAG_CROSS,
		/// <summary>
		/// An alias of DIAG_CROSS, value 7, that marks the last pattern rather than adding one.
		/// </summary>
		EFX_PATTERN_MAX = EFX_PATTERN_DIAG_CROSS
	}
}
