/*
 * Base class for matrix color conversions. It holds the matrix and the channel maximum for a
 * depth, and clamps results into range. Create7 validates the attributes and picks the byte, short
 * or int subclass by storage type, returning null for any other store.
 */
using App.Metadata;
using ImageGear.Core;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal abstract class MatrixColorTransform : ColorConverter
	{
		protected readonly double[,] Matrix;

		protected readonly uint MaxValue;

		protected MatrixColorTransform(int colorDepth, double[,] conversionMatrix)
		{
			Matrix = conversionMatrix;
			MaxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
		}

		protected uint ClampToRange(double value)
		{
			// Truncates toward zero, floors at 0 and caps at MaxValue, so -3.7 gives 0 and 9.9
			// gives 9. Callers add 0.5 first to round.
			return System.Math.Min((uint) System.Math.Max(0, (int) value), MaxValue);
		}

		public static MatrixColorTransform Create7(OperatingRasterAttributes attributes, double[,] conversionMatrix)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteMatrixTransform(attributes.ColorDepth, conversionMatrix);
				case PixelStorage.StorageType.SHORT:
					return new ShortMatrixTransform(attributes.ColorDepth, conversionMatrix);
				case PixelStorage.StorageType.INT:
					return new IntMatrixTransform(attributes.ColorDepth, conversionMatrix);
				default:
					return null;
			}
		}
	}
}
