/*
 * Converts int rasters with three-channel pixels to four-channel pixels. Each pixel is loaded into
 * a reused ColorTriplet, the injected converter fills a reused CmykColor, and WriteToInts stores
 * its four values through uint. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class IntTriToQuadTransform : ColorConverter
	{
		private IBufferToSourceTransform converter;

		public IntTriToQuadTransform(IBufferToSourceTransform triToQuadConverter)
		{
			this.converter = triToQuadConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			int[] source = (int[]) sourceRaster.Content;
			int[] destination = (int[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			ColorTriplet rgb = new ColorTriplet();
			CmykColor cmyk = new CmykColor();
			while (pixelCount-- != 0)
			{
				rgb.LoadFromInts(source, sourceIndex);
				this.converter.Transform(rgb, cmyk);
				cmyk.WriteToInts(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
