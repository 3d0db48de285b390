/*
 * Converts byte rasters with three-channel pixels to four-channel pixels. Each pixel is loaded
 * into a reused ColorTriplet, the injected converter fills a reused CmykColor, and its four values
 * are written back. The pixel sizes set the strides on each side.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ByteTriToQuadTransform : ColorConverter
	{
		private IBufferToSourceTransform converter;

		public ByteTriToQuadTransform(IBufferToSourceTransform triToQuadConverter)
		{
			this.converter = triToQuadConverter;
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			byte[] source = (byte[]) sourceRaster.Content;
			byte[] destination = (byte[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			ColorTriplet rgb = new ColorTriplet();
			CmykColor cmyk = new CmykColor();
			while (pixelCount-- != 0)
			{
				rgb.LoadFromBytes(source, sourceIndex);
				// The converter may change rgb in place, which is harmless because the next pixel
				// reloads it.
				this.converter.Transform(rgb, cmyk);
				cmyk.WriteToBytes(destination, destinationIndex);
				sourceIndex += sourcePixelSize;
				destinationIndex += destinationPixelSize;
			}
		}
	}
}
