/*
 * Converts short rasters with four-channel pixels to three-channel pixels. Each pixel is read as
 * unsigned into a reused CmykColor, the injected converter fills a reused ColorTriplet, and the
 * triplet is stored back. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ShortQuadToTriTransform : ColorConverter
	{
		private ISourceToTargetTransform converter;

		public ShortQuadToTriTransform(ISourceToTargetTransform quadToTriConverter)
		{
			this.converter = quadToTriConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			short[] destination = (short[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			CmykColor cmyk = new CmykColor();
			ColorTriplet rgb = new ColorTriplet();
			while (pixelCount-- != 0)
			{
				cmyk.ReadFromShorts(source, sourceIndex);
				this.converter.Transform(cmyk, rgb);
				rgb.StoreToShorts(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
