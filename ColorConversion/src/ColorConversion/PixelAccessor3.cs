/*
 * Accessors bind to a raster with Init, fill a working buffer from it with Cache, write the buffer
 * back with Flush, and expose the buffer through Pixels. The static factories choose the concrete
 * accessor from the value depths and the raster's storage type. When PixelStorage.a gives 0, a
 * run-length accessor is built. When ArrayResizer.b gives 0 for the two depth arrays, a
 * pass-through or type-converting accessor is used; otherwise the values are rescaled through a
 * PixelTransformer.
 */
namespace ColorConversion {
    using App.Metadata;
    using ImageGear.Core;
    using System.Runtime;

    internal abstract class PixelAccessor3 {
        protected PixelAccessor3() {
        }

        public abstract void Cache();
        public abstract void Flush();
        public static PixelAccessor3 CreateAccessor(int[] valueDepths, PixelStorage.StorageType storageType) {
            // Passing valueDepths twice makes the raster depths the same as the value depths.
            return CreateAccessorForDepths(valueDepths, storageType, valueDepths);
        }

        public static PixelAccessor3 CreateAccessorForDepths(int[] valueDepths, PixelStorage.StorageType storageType, int[] depths) {
            if (PixelStorage.a(valueDepths) == 0) {
                // Only the first raster depth is used by the run-length accessor.
                return RunLengthAccessorFactory.CreateAccessor(storageType, depths[0]);
            }
            PixelStorage.StorageType valueStyle = PixelStorage.asu(valueDepths);
            if (ArrayResizer.b(valueDepths, depths) == 0) {
                // A matching storage type with no depth change needs no conversion at all.
                if (storageType == valueStyle) {
                    return new PassThroughChannel();
                }
                return CreateAccessorForType(valueStyle, storageType, valueDepths.Length);
            }
            // PixelTransformer takes the raster depths first and the value depths second.
            return CreateScaledAccessor(valueStyle, storageType, new PixelTransformer(depths, valueDepths));
        }

        public static PixelAccessor3 CreateAccessorForType(PixelStorage.StorageType style, PixelStorage.StorageType storageType, int pixelSize) {
            switch (style) {
                case PixelStorage.StorageType.BYTE:
                    return BytePixelAccessorFactory.CreateForDepth(storageType, pixelSize);

                case PixelStorage.StorageType.SHORT:
                    return ShortRasterChannelFactory.CreateChannel(storageType, pixelSize);

                case PixelStorage.StorageType.INT:
                    return IntRasterChannelFactory.CreateChannel(storageType, pixelSize);
            }
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int) style);
            return null;
        }

        public static PixelAccessor3 CreateScaledAccessor(PixelStorage.StorageType style, PixelStorage.StorageType storageType, PixelTransformer scaler) {
            switch (style) {
                case PixelStorage.StorageType.BYTE:
                    return BytePixelAccessorFactory.CreateScaled(storageType, scaler);

                case PixelStorage.StorageType.SHORT:
                    return ShortRasterChannelFactory.CreateChannel(storageType, scaler);

                case PixelStorage.StorageType.INT:
                    return IntRasterChannelFactory.CreateChannel(storageType, scaler);
            }
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int) style);
            return null;
        }

        public abstract ImGearArrayRef Pixels { get; }
        public abstract void Init(ImGearArrayRef raster, int rasterLength);
    }
}
