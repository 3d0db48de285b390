/*
 * Applies a linear color matrix to int rasters, reading samples as unsigned. Each output channel
 * is one matrix row's weighted sum of the pixel's input channels. Extra channels beyond the matrix
 * size are stepped over.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class IntMatrixTransform : MatrixColorTransform
	{
		public IntMatrixTransform(int colorDepth, double[,] conversionMatrix) : base(colorDepth, conversionMatrix)
		{
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			int[] source = (int[]) sourceRaster.Content;
			int[] destination = (int[]) destinationRaster.Content;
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
						// The uint cast reads a negative int as unsigned, so -1 counts as
						// 4294967295 in the sum.
						sum += Matrix[row, column] * (uint) source[sourceIndex + column];
					}
					// Adding 0.5 makes ClampToRange round: 9.6 becomes 10.1 and stores 10. Sums
					// above MaxValue store MaxValue.
					destination[destinationIndex + row] = (int) this.ClampToRange(sum + 0.5);
				}
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
}
