/*
 * Passes int samples through the byte-based profile transform. The color channels are narrowed
 * into the packed store and the results are widened back, with the extra channels of each pixel
 * stepped over.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class IntProfileTransform : ExtractingProfileTransform
	{
		public IntProfileTransform(ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent) : base(sourceProfile, destinationProfile, renderingIntent)
		{
		}

		protected override void ExtractColors(ImGearArrayRef sourceRaster, int sourcePixelSize, byte[] colorStore, int colorCount, int pixelCount)
		{
			int[] source = (int[]) sourceRaster.Content;
			int gap = sourcePixelSize - colorCount;
			int sourceIndex = sourceRaster.Offset;
			int storeIndex = 0;
			while (pixelCount-- != 0)
			{
				int channel = colorCount;
				while (channel-- != 0)
				{
					// The byte cast keeps only the low 8 bits, so 300 becomes 44. Only values in
					// 0..255 survive unchanged.
					colorStore[storeIndex++] = (byte) source[sourceIndex++];
				}
				sourceIndex += gap;
			}
		}

		protected override void CopyColors(byte[] colorStore, int colorCount, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			int[] destination = (int[]) destinationRaster.Content;
			int gap = destinationPixelSize - colorCount;
			int destinationIndex = destinationRaster.Offset;
			int storeIndex = 0;
			while (pixelCount-- != 0)
			{
				int channel = colorCount;
				while (channel-- != 0)
				{
					// Bytes widen to 0..255. The gap below leaves the non-color channels of each
					// destination pixel untouched.
					destination[destinationIndex++] = colorStore[storeIndex++];
				}
				destinationIndex += gap;
			}
		}
	}
}
