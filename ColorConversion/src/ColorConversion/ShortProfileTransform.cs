/*
 * Passes short samples through the byte-based profile transform. The color channels are narrowed
 * into the packed store and the results are widened back into the raster, with the extra channels
 * of each pixel stepped over.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ShortProfileTransform : ExtractingProfileTransform
	{
		public ShortProfileTransform(ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent) : base(sourceProfile, destinationProfile, renderingIntent)
		{
		}

		protected override void ExtractColors(ImGearArrayRef sourceRaster, int sourcePixelSize, byte[] colorStore, int colorCount, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			int gap = sourcePixelSize - colorCount;
			int sourceIndex = sourceRaster.Offset;
			int storeIndex = 0;
			while (pixelCount-- != 0)
			{
				int channel = colorCount;
				while (channel-- != 0)
				{
					// The sample is read as unsigned and only its low 8 bits are kept, so 300
					// stores 44. Only values in 0..255 survive unchanged.
					colorStore[storeIndex++] = (byte) (ushort) source[sourceIndex++];
				}
				sourceIndex += gap;
			}
		}

		protected override void CopyColors(byte[] colorStore, int colorCount, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] destination = (short[]) destinationRaster.Content;
			int gap = destinationPixelSize - colorCount;
			int destinationIndex = destinationRaster.Offset;
			int storeIndex = 0;
			while (pixelCount-- != 0)
			{
				int channel = colorCount;
				while (channel-- != 0)
				{
					// Store bytes widen to 0..255. The non-color channels in each destination
					// pixel keep their values.
					destination[destinationIndex++] = colorStore[storeIndex++];
				}
				destinationIndex += gap;
			}
		}
	}
}
