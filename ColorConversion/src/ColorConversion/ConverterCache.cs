/*
 * Keeps a static table of converters indexed by the low byte of a color space ID. GetCached falls
 * back to the entry in slot 0 when a slot is empty, and the static constructor fills only slot 2.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal abstract class ConverterCache : PixelTransform
	{
		protected static ConverterCache[] Converters = new ConverterCache[255];
		static ConverterCache()
		{
			ConverterCache.Converters[2] = new GrayOffsetConverter();
		}
		public ConverterCache(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID) : base(colorSpaceID, true)
		{
		}
		public static ConverterCache GetCached(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID)
		{
			// The low byte picks the slot, for example 0x0102 selects slot 2.
			int index = (int)colorSpaceID & 255;
			if (ConverterCache.Converters[index] == null)
			{
				return ConverterCache.Converters[0];
			}
			return ConverterCache.Converters[index];
		}
	}
}
