/*
 * Applies a linear color matrix to byte rasters, one pixel at a time. Each output channel is the
 * weighted sum of the pixel's input channels, using one matrix row. The matrix rows set the output
 * channel count and the columns set the input count.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ByteMatrixTransform : MatrixColorTransform
	{
		public ByteMatrixTransform(int colorDepth, double[,] conversionMatrix) : base(colorDepth, conversionMatrix)
		{
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			byte[] source = (byte[]) sourceRaster.Content;
			byte[] destination = (byte[]) destinationRaster.Content;
			int inputChannels = Matrix.GetLength(1);
			int outputChannels = Matrix.GetLength(0);
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			while (pixelCount-- != 0)
			{
				int row = outputChannels;
				while (row-- != 0)
				{
					double sum = 0d;
					int column = inputChannels;
					while (column-- != 0)
					{
						sum += Matrix[row, column] * source[sourceIndex + column];
					}
					// Adding 0.5 turns the truncation in ClampToRange into rounding: a sum of
					// 127.6 becomes 128.1 and stores 128, and negative sums store 0.
					destination[destinationIndex + row] = (byte) this.ClampToRange(sum + 0.5);
				}
				// Pixel sizes may exceed the channel counts, so extra channels are stepped over
				// and left untouched.
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
}
