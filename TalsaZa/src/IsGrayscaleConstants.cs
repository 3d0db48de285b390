/*
 * Grayscale states numbered 0 to 3, where two names share one value.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum IsGrayscaleConstants
	{
		GRAY_NO,
		GRAY_ORDEREDNORMAL,
		GRAY_ORDEREDREVERSE,
		/// <summary>
		/// The explicit 2 makes this an alias of GRAY_ORDEREDREVERSE, so ToString on 2 may give
		/// either name.
		/// </summary>
		GRAY_ORDEREDINVERSE = 2,
		GRAY_NOTORDERED = 3
	}
}
