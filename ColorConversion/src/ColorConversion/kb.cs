/*
 * Chooses and builds converters between color spaces. ColorConverter.CreateConverter walks a
 * fixed, ordered list of factories and uses the first whose IsApplicable accepts the source and
 * destination pair. The RGB factories route each non-RGB space to a dedicated converter. The last
 * factory reaches any other pair through an intermediate space, resolving both legs through
 * CreateConverter again. ColorConverterBase and DirectCopyConverter form a separate hierarchy that
 * copies extra-channel elements pixel by pixel between rasters.
 */
using System;

namespace ColorConversion {
    internal abstract class ColorConverterBase {
        /// <summary>
        /// Marks a color space without extra channels; if either stored start equals it,
        /// DirectCopyConverter copies nothing.
        /// </summary>
        protected static readonly Int32 NoIndex = -1;
        protected Int32 sourceExtraStart = NoIndex;
        protected Int32 destinationExtraStart = NoIndex;
        /// <summary>
        /// Elements per pixel in each raster, used as the step from one pixel to the next.
        /// </summary>
        protected Int32 sourcePixelSize;
        protected Int32 destinationPixelSize;

        /// <summary>
        /// Processes pixelCount pixels starting at each raster's Offset.
        /// </summary>
        public abstract void Transform(ImageGear.Core.ImGearArrayRef sourceRaster,
            ImageGear.Core.ImGearArrayRef destinationRaster, Int32 pixelCount);

        /// <summary>
        /// Stores each space's ExtraStartIndex alongside the matching pixel size.
        /// </summary>
        public ColorConverterBase(ImageGear.Core.ImGearColorSpace sourceSpace, Int32 sourcePixelSize,
            ImageGear.Core.ImGearColorSpace destinationSpace, Int32 destinationPixelSize) {
            this.sourceExtraStart = sourceSpace.ExtraStartIndex;
            this.sourcePixelSize = sourcePixelSize;
            this.destinationExtraStart = destinationSpace.ExtraStartIndex;
            this.destinationPixelSize = destinationPixelSize;
        }
    }

    internal class DirectCopyConverter : ColorConverterBase {
        /// <summary>
        /// Protected, so instances come from Create, which runs ValueStoreValidator.Validate on the
        /// raster attributes first.
        /// </summary>
        protected DirectCopyConverter(ImageGear.Core.ImGearColorSpace sourceSpace, Int32 sourcePixelSize, ImageGear.Core.ImGearColorSpace destinationSpace, Int32 destinationPixelSize) :
            base(sourceSpace, sourcePixelSize, destinationSpace, destinationPixelSize) {}

        public override void Transform(ImageGear.Core.ImGearArrayRef sourceRaster,
            ImageGear.Core.ImGearArrayRef destinationRaster, Int32 pixelCount) {
            // Copies only when both sides have extra channels, taking the smaller of the two extra
            // spans per pixel. Source size 4 with extras at 3 and destination size 5 with extras
            // at 4 give one element, copied from index 3 of each source pixel to index 4 of each
            // destination pixel.
            if ((NoIndex != this.sourceExtraStart) && (NoIndex != this.destinationExtraStart)) {
                for (Int32 sourceIndex = sourceRaster.Offset + this.sourceExtraStart, destinationIndex = destinationRaster.Offset + this.destinationExtraStart,
                    count = Math.Min(this.sourcePixelSize - this.sourceExtraStart, this.destinationPixelSize - this.destinationExtraStart);
                    pixelCount-- != 0;
                    sourceIndex += this.sourcePixelSize, destinationIndex += this.destinationPixelSize) {
                    Array.Copy(sourceRaster.Content, sourceIndex, destinationRaster.Content, destinationIndex, count);
                }
            }
        }

        public static DirectCopyConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace, Int32 sourcePixelSize,
            ImageGear.Core.ImGearColorSpace destinationSpace, Int32 destinationPixelSize) {
            ValueStoreValidator.Validate(rasterAttributes);
            return new DirectCopyConverter(sourceSpace, sourcePixelSize, destinationSpace, destinationPixelSize);
        }
    }

    internal abstract class ColorConverter {
        /// <summary>
        /// Order matters because the first accepting factory wins. Same-space pairs reach the copy
        /// converter before the RGB factories, the indexed and gray pairs are caught before
        /// chaining, and the catch-all chain must stay last.
        /// </summary>
        private static readonly System.Collections.ArrayList factories = new System.Collections.ArrayList();

        static ColorConverter() {
            factories.Add(new SameColorSpaceFactory());
            factories.Add(new IndexedToGrayFactory());
            factories.Add(new GrayToIndexedFactory());
            factories.Add(new RgbDestinationFactory());
            factories.Add(new RgbSourceFactory());
            factories.Add(new ChainedConverterFactory());
        }

        public abstract void Transform(ImageGear.Core.ImGearArrayRef sourceRaster, Int32 sourcePixelSize,
            ImageGear.Core.ImGearArrayRef destinationRaster, Int32 destinationPixelSize, Int32 pixelCount);

        /// <summary>
        /// sourceSpaceAttribs is forwarded unchanged; the indexed paths cast it to an ImGearRGBQuad
        /// array.
        /// </summary>
        public static ColorConverter CreateConverter(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace, Object sourceSpaceAttribs,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            foreach (IConverterFactory factory in factories) {
                if (factory.IsApplicable(sourceSpace, destinationSpace)) {
                    ColorConverter converter = factory.Create(rasterAttributes, sourceSpace, sourceSpaceAttribs, destinationSpace);
                    return converter;
                }
            }
            // Reached only if no registered factory accepts the pair, and the chained factory
            // accepts every pair.
            ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                "No suitable converter available to transform colors.");
            return null;
        }

        /// <summary>
        /// Create is called only after IsApplicable has returned true for the same pair.
        /// </summary>
        public interface IConverterFactory {
            bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace, ImageGear.Core.ImGearColorSpace destinationSpace);

            ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
                Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace);
        }
    }

    internal sealed class SameColorSpaceFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Compares only the color part, so spaces that differ in other flag bits still get a
            // plain copy of ColorChannelCount channels.
            return sourceSpace.Color == destinationSpace.Color;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            return CopyTransform.Create5(rasterAttributes, sourceSpace.ColorChannelCount);
        }
    }

    internal sealed class RgbSourceFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            return ImageGear.Core.ImGearColorSpaceIDs.RGB == sourceSpace.Color;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Grayscale and Indexed destinations share the luminance converter, and NONE yields a
            // converter that does nothing. Unlisted spaces raise PARAMETER_HAS_INVALID_VALUE.
            switch (destinationSpace.Color) {
                case ImageGear.Core.ImGearColorSpaceIDs.NONE:
                    return NullConverter.Create4();
                case ImageGear.Core.ImGearColorSpaceIDs.Grayscale:
                case ImageGear.Core.ImGearColorSpaceIDs.Indexed:
                    return LuminanceTransformFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.IHS:
                    return RgbToIhsFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.HLS:
                    return RgbToHlsFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.LAB:
                    return RgbToLabFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YIQ:
                    return RgbToYiqFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.CMY:
                    // The same InvertFactory serves CMY in both directions.
                    return InvertFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
                    return RgbToCmykFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YCbCr:
                    return RgbToYCbCrFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YUV:
                    return RgbToYuvFactory.Create(rasterAttributes);
                default:
                    ImageGear.Core.ImGearException.ThrowError(
                        ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                        "Unsupported colorspace specified.");
                    return null;
            }
        }
    }

    internal sealed class RgbDestinationFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Checked before RgbSourceFactory, so a non-RGB source going to RGB is handled here.
            return ImageGear.Core.ImGearColorSpaceIDs.RGB == destinationSpace.Color;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            switch (sourceSpace.Color) {
                case ImageGear.Core.ImGearColorSpaceIDs.NONE:
                    return NullConverter.Create4();
                case ImageGear.Core.ImGearColorSpaceIDs.Grayscale:
                    return GrayExpandFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.Indexed:
                    // sourceSpaceAttribs must be the palette as an ImGearRGBQuad array; a non-null
                    // value of another type makes the cast throw InvalidCastException.
                    return PaletteToRgbFactory.Create(rasterAttributes, (ImageGear.Core.ImGearRGBQuad[]) sourceSpaceAttribs);
                case ImageGear.Core.ImGearColorSpaceIDs.IHS:
                    return IhsToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.HLS:
                    return HlsToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.LAB:
                    return LabToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YIQ:
                    return YiqToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.CMY:
                    return InvertFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
                    return CmykToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YCbCr:
                    return YCbCrToRgbFactory.Create(rasterAttributes);
                case ImageGear.Core.ImGearColorSpaceIDs.YUV:
                    return YuvToRgbFactory.Create(rasterAttributes);
                default:
                    ImageGear.Core.ImGearException.ThrowError(
                        ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                        "Unsupported colorspace specified.");
                    return null;
            }
        }
    }

    internal sealed class IndexedToGrayFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            return ImageGear.Core.ImGearColorSpaceIDs.Indexed == sourceSpace.Color &&
                   ImageGear.Core.ImGearColorSpaceIDs.Grayscale == destinationSpace.Color;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Same palette cast as the indexed-to-RGB path.
            return PaletteGrayFactory.Create(rasterAttributes, (ImageGear.Core.ImGearRGBQuad[]) sourceSpaceAttribs);
        }
    }

    internal sealed class GrayToIndexedFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            return ImageGear.Core.ImGearColorSpaceIDs.Grayscale == sourceSpace.Color &&
                   ImageGear.Core.ImGearColorSpaceIDs.Indexed == destinationSpace.Color;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Gray values are copied as one channel straight into the index positions.
            return CopyTransform.Create5(rasterAttributes, 1);
        }
    }

    internal sealed class ChainedConverterFactory : ColorConverter.IConverterFactory {
        public bool IsApplicable(ImageGear.Core.ImGearColorSpace sourceSpace,
            ImageGear.Core.ImGearColorSpace destinationSpace) {
            // Accepts every pair, which is why it must stay last in the list.
            return true;
        }

        public ColorConverter Create(ColorTransform.OperatingRasterAttributes rasterAttributes, ImageGear.Core.ImGearColorSpace sourceSpace,
            Object sourceSpaceAttribs, ImageGear.Core.ImGearColorSpace destinationSpace) {
            // The intermediate space keeps the destination's non-color flag bits and sets its
            // color bits to 1.
            ImageGear.Core.ImGearColorSpace intermediateSpace =
                new ImageGear.Core.ImGearColorSpace(
                    (ImageGear.Core.ImGearColorSpaceIDs) (1 | (Int32) destinationSpace.Value &
                                                          ~(Int32) destinationSpace.Color));
            // Both legs resolve through the full factory list; the second passes no attributes, so
            // it gets no palette.
            ColorConverter first = ColorConverter.CreateConverter(rasterAttributes, sourceSpace, sourceSpaceAttribs, intermediateSpace);
            ColorConverter second = ColorConverter.CreateConverter(rasterAttributes, intermediateSpace, null, destinationSpace);
            // ChainedTransform.Create6 joins both converters with the intermediate space between
            // them.
            return ChainedTransform.Create6(rasterAttributes, intermediateSpace, first, second);
        }
    }

    internal sealed class NullConverter : ColorConverter {
        public NullConverter() {}

        /// <summary>
        /// Does nothing, so the destination keeps whatever it held.
        /// </summary>
        public override void Transform(ImageGear.Core.ImGearArrayRef sourceRaster, Int32 sourcePixelSize,
            ImageGear.Core.ImGearArrayRef destinationRaster, Int32 destinationPixelSize, Int32 pixelCount) {}

        public static ColorConverter Create4() {
            return new NullConverter();
        }
    }
}
