/*
 * Wraps a three-to-four channel pixel converter in the raster loop for the validated storage type:
 * byte, short or int. Any other store yields null. The private constructor leaves only the static
 * method.
 */
using App.Metadata;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal sealed class TriToQuadFactory
	{
		private TriToQuadFactory()
		{
		}

		public static ColorConverter Create(IBufferToSourceTransform converter, OperatingRasterAttributes attributes)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteTriToQuadTransform(converter);
				case PixelStorage.StorageType.SHORT:
					return new ShortTriToQuadTransform(converter);
				case PixelStorage.StorageType.INT:
					return new IntTriToQuadTransform(converter);
				default:
					return null;
			}
		}
	}
}
