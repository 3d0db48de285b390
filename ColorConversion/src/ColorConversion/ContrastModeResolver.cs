/*
 * Settles a contrast mode and reports whether the image can use it. AUTO becomes COLOR when there
 * is a palette and PIXEL when there is none. COLOR fails without a palette. PIXEL fails only when
 * a palette exists that PaletteHelper.IsGrayscaleAscending rejects.
 */
using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;

namespace ColorConversion
{
	internal sealed class ContrastModeResolver
	{
		private ContrastModeResolver()
		{
		}

		public static bool ResolveContrastMode(ImGearDIB dib, ref ImGearContrastModes mode)
		{
			if (mode == ImGearContrastModes.AUTO)
			{
				mode = ((dib.Palette != null) ? ImGearContrastModes.COLOR : ImGearContrastModes.PIXEL);
			}
			if (mode == ImGearContrastModes.COLOR)
			{
				if (dib.Palette == null)
				{
					return false;
				}
			}
			else if (mode == ImGearContrastModes.PIXEL)
			{
				if (dib.Palette != null && !PaletteHelper.IsGrayscaleAscending(dib.Palette))
				{
					return false;
				}
			}
			return true;
		}
	}
}
