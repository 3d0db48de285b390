/*
 * Wraps a four-to-three channel pixel converter in the raster loop for the validated storage type:
 * byte, short or int. Any other store yields null. The private constructor leaves only the static
 * method.
 */
using App.Metadata;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal sealed class QuadToTriFactory
	{
		private QuadToTriFactory()
		{
		}

		public static ColorConverter Create(ISourceToTargetTransform converter, OperatingRasterAttributes attributes)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteQuadToTriTransform(converter);
				case PixelStorage.StorageType.SHORT:
					return new ShortQuadToTriTransform(converter);
				case PixelStorage.StorageType.INT:
					return new IntQuadToTriTransform(converter);
				default:
					return null;
			}
		}
	}
}
