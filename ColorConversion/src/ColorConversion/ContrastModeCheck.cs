/*
 * Returns true when a contrast mode other than zero is given or when the source has a palette.
 */
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	internal sealed class ContrastModeCheck
	{
		private ContrastModeCheck()
		{
		}

		#region Private Static Methods
		public static bool NeedsContrastPass( ImGearDIB src, ImGearContrastModes contrastMode )
		{
			return !( 0 == contrastMode ) ||
				!( null == src.Palette );
		}
		#endregion
	}
}
