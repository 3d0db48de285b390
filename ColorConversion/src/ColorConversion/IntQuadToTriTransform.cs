/*
 * Converts int rasters with four-channel pixels to three-channel pixels. Each pixel is loaded as
 * unsigned into a reused CmykColor, the injected converter fills a reused ColorTriplet, and the
 * triplet is stored back. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class IntQuadToTriTransform : ColorConverter
	{
		private ISourceToTargetTransform converter;

		public IntQuadToTriTransform(ISourceToTargetTransform quadToTriConverter)
		{
			this.converter = quadToTriConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			int[] source = (int[]) sourceRaster.Content;
			int[] destination = (int[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			CmykColor cmyk = new CmykColor();
			ColorTriplet rgb = new ColorTriplet();
			while (pixelCount-- != 0)
			{
				cmyk.ReadFromInts(source, sourceIndex);
				this.converter.Transform(cmyk, rgb);
				rgb.StoreToInts(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
