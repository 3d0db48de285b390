/*
 * Applies a linear color matrix to short rasters, reading samples as unsigned. Transform sends
 * 4-in/3-out and 3-in/3-out matrices to unrolled loops that cache the coefficients in locals. Any
 * other shape runs through a generic row-by-column loop. The unrolled loops and the generic loop
 * round differently.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ShortMatrixTransform : MatrixColorTransform
	{
		public ShortMatrixTransform(int colorDepth, double[,] conversionMatrix) : base(colorDepth, conversionMatrix)
		{
		}

		/// <summary>
		/// Reads a matrix of 3 rows and 4 columns. Transform calls this only for exactly that
		/// shape.
		/// </summary>
		public void TransformFourToThree(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			short[] destination = (short[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			double m00 = Matrix[0, 0];
			double m01 = Matrix[0, 1];
			double m02 = Matrix[0, 2];
			double m03 = Matrix[0, 3];
			double m10 = Matrix[1, 0];
			double m11 = Matrix[1, 1];
			double m12 = Matrix[1, 2];
			double m13 = Matrix[1, 3];
			double m20 = Matrix[2, 0];
			double m21 = Matrix[2, 1];
			double m22 = Matrix[2, 2];
			double m23 = Matrix[2, 3];
			while (pixelCount-- != 0)
			{
				double value;
				// The ushort cast reads a stored short as unsigned, so -1 counts as 65535.
				ushort c0 = (ushort) source[sourceIndex];
				ushort c1 = (ushort) source[sourceIndex + 1];
				ushort c2 = (ushort) source[sourceIndex + 2];
				ushort c3 = (ushort) source[sourceIndex + 3];
				value = m00 * c0 + m01 * c1 + m02 * c2 + m03 * c3;
				// The value is clamped to 0..MaxValue without adding 0.5, so the cast truncates:
				// 10.9 stores 10, where the generic loop would store 11.
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				value = m10 * c0 + m11 * c1 + m12 * c2 + m13 * c3;
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				value = m20 * c0 + m21 * c1 + m22 * c2 + m23 * c3;
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				// The increments above already passed three channels, so only the rest of the
				// destination pixel is skipped. The source index never moved inside the loop, so
				// it advances by a whole pixel.
				destinationIndex += destinationPixelSize - 3;
				sourceIndex += sourcePixelSize;
			}
		}

		public void TransformThreeToThree(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			short[] destination = (short[]) destinationRaster.Content;
			int sourceIndex = sourceRaster.Offset;
			int destinationIndex = destinationRaster.Offset;
			double m00 = Matrix[0, 0];
			double m01 = Matrix[0, 1];
			double m02 = Matrix[0, 2];
			double m10 = Matrix[1, 0];
			double m11 = Matrix[1, 1];
			double m12 = Matrix[1, 2];
			double m20 = Matrix[2, 0];
			double m21 = Matrix[2, 1];
			double m22 = Matrix[2, 2];
			while (pixelCount-- != 0)
			{
				double value;
				ushort c0 = (ushort) source[sourceIndex];
				ushort c1 = (ushort) source[sourceIndex + 1];
				ushort c2 = (ushort) source[sourceIndex + 2];
				// Same unrolled scheme as the four-input path with one input fewer; it also
				// truncates without rounding.
				value = m00 * c0 + m01 * c1 + m02 * c2;
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				value = m10 * c0 + m11 * c1 + m12 * c2;
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				value = m20 * c0 + m21 * c1 + m22 * c2;
				destination[destinationIndex++] = (short) (ushort) (value > MaxValue ? MaxValue : value < 0d ? 0d : value);
				destinationIndex += destinationPixelSize - 3;
				sourceIndex += sourcePixelSize;
			}
		}

		public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
		{
			short[] source = (short[]) sourceRaster.Content;
			short[] destination = (short[]) destinationRaster.Content;
			int inputChannels = Matrix.GetLength(1);
			int outputChannels = Matrix.GetLength(0);
			// The shape comes from the matrix: dimension 1 is the input columns and dimension 0 is
			// the output rows.
			if (inputChannels == 4 && outputChannels == 3)
			{
				this.TransformFourToThree(sourceRaster, sourcePixelSize, destinationRaster, destinationPixelSize, pixelCount);
				return;
			}
			if (inputChannels == 3 && outputChannels == 3)
			{
				this.TransformThreeToThree(sourceRaster, sourcePixelSize, destinationRaster, destinationPixelSize, pixelCount);
				return;
			}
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
						// Reads samples as unsigned, as the unrolled paths do; channels are
						// visited from last to first.
						sum += Matrix[row, column] * (ushort) source[sourceIndex + column];
					}
					// Adding 0.5 rounds before ClampToRange truncates. The cast through ushort
					// stores values up to 65535, with 65535 becoming -1.
					destination[destinationIndex + row] = (short) (ushort) this.ClampToRange(sum + 0.5);
				}
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
}
