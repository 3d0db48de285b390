/*
 * Converts short rasters with three-channel pixels to four-channel pixels. Each pixel is loaded
 * into a reused ColorTriplet, the injected converter fills a reused CmykColor, and its values are
 * written through ushort. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ShortTriToQuadTransform : ColorConverter
	{
		private IBufferToSourceTransform converter;

		public ShortTriToQuadTransform(IBufferToSourceTransform triToQuadConverter)
		{
			this.converter = triToQuadConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			short[] destination = (short[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			ColorTriplet rgb = new ColorTriplet();
			CmykColor cmyk = new CmykColor();
			while (pixelCount-- != 0)
			{
				rgb.LoadFromShorts(source, sourceIndex);
				this.converter.Transform(rgb, cmyk);
				cmyk.WriteToShorts(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
