/*
 * Converts byte rasters with four-channel pixels to three-channel pixels. Each pixel is read into
 * a reused CmykColor, the injected converter fills a reused ColorTriplet, and the triplet is
 * stored back. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ByteQuadToTriTransform : ColorConverter
	{
		private ISourceToTargetTransform converter;

		public ByteQuadToTriTransform(ISourceToTargetTransform quadToTriConverter)
		{
			this.converter = quadToTriConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			byte[] source = (byte[]) sourceRaster.Content;
			byte[] destination = (byte[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			CmykColor cmyk = new CmykColor();
			ColorTriplet rgb = new ColorTriplet();
			while (pixelCount-- != 0)
			{
				cmyk.ReadFromBytes(source, sourceIndex);
				// The converter may change cmyk in place, which is harmless because the next pixel
				// reloads it.
				this.converter.Transform(cmyk, rgb);
				rgb.StoreToBytes(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
