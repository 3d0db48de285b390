/*
 * Pass settings: ONCE is 0, and the other two are negative, -1 and -2.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum ProgressivePassesConstants
	{
		PROGRESSIVEPASSES_WHEN_MEANINGFUL = -1,
		PROGRESSIVEPASSES_ALWAYS = -2,
		PROGRESSIVEPASSES_ONCE = 0
	}
}
