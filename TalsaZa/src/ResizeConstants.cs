/*
 * Four resize modes, 0 to 3. FAVORBLACK_OR_RESAMPLE is 3, which equals RESAMPLE (1) | FAVORBLACK
 * (2).
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum ResizeConstants
	{
		RESIZE_NORMAL,
		RESIZE_RESAMPLE,
		RESIZE_FAVORBLACK,
		RESIZE_FAVORBLACK_OR_RESAMPLE
	}
}
