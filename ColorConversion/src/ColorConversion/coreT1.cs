/*
 * Converts pixel runs from one colour layout to another. Every converter derives from
 * ColorConverter and overrides one Transform(source, sourcePixelSize, destination,
 * destinationPixelSize, pixelCount). Transform starts at each raster's Offset and moves by the
 * given per-pixel stride in each raster, so channels can be read from padded pixels and written
 * into padded pixels. The factory classes run ValueStoreValidator on the operating raster
 * attributes and pick a byte, short or int implementation from ValueStore. Three-channel
 * colour-model conversions are ISameBufferTransform objects that work on ColorTriplet doubles, and
 * TripletTransformFactory wraps them in typed loops that load, convert and store each pixel.
 * ChainedTransform runs two converters one after the other through a reused scratch raster.
 */
using System;

using ImageGear.Core;

using App.Metadata;

namespace ColorConversion
{
    // Inserter ColorConverter
    internal sealed class CopyTransform : ColorConverter
    {
        #region Members

        /// <summary>
        /// Number of array elements copied per pixel. It can be smaller than either stride passed
        /// to Transform, and any extra elements of a destination pixel are left as they were.
        /// </summary>
        private int pixelSize;

        #endregion

        #region Ctor

        /// <summary>
        /// Private, so Create5 is the way to get an instance.
        /// </summary>
        private CopyTransform(int pixelSize)
        {
            this.pixelSize = pixelSize;
        }

        #endregion

        #region ColorConverter Members

        /// <summary>
        /// Works on any element type because Array.Copy takes the raster contents as untyped
        /// arrays. When both strides equal pixelSize the pixels are contiguous and one bulk copy is
        /// enough; otherwise each pixel is copied on its own.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster, int sourcePixelSize, ImGearArrayRef destinationRaster, int destinationPixelSize, int pixelCount)
        {
            // Running element indices for the strided path. The bulk path reads the offsets
            // directly.
            int s = sourceRaster.Offset;
            int d = destinationRaster.Offset;
            // Both strides must equal pixelSize for the bulk copy. If either raster has padding, a
            // single copy would move the padding along with the pixels and shift later pixels out
            // of place.
            if (this.pixelSize == sourcePixelSize && this.pixelSize == destinationPixelSize)
            {
                // Copies pixelSize * pixelCount elements in one call. Example: pixelSize 3 and 100
                // pixels copy 300 elements. With zero pixels nothing is copied.
                Array.Copy(sourceRaster.Content, sourceRaster.Offset, destinationRaster.Content, destinationRaster.Offset, this.pixelSize * pixelCount);
            }
            else
            {
                // The post-decrement runs the body exactly pixelCount times, and zero times when
                // pixelCount is 0.
                while (pixelCount-- != 0)
                {
                    Array.Copy(sourceRaster.Content, s, destinationRaster.Content, d, this.pixelSize);

                    // Example: pixelSize 3, source stride 4, destination stride 3. Pixel k is read
                    // from elements Offset+4k..Offset+4k+2 and written to Offset+3k..Offset+3k+2,
                    // and the fourth source element of each pixel is skipped.
                    s += sourcePixelSize;
                    d += destinationPixelSize;
                }
            }
        }

        #endregion

        #region Creation

        /// <summary>
        /// The attributes are only validated. The copy width comes from the pixelSize argument
        /// alone.
        /// </summary>
        public static ColorConverter Create5(ColorTransform.OperatingRasterAttributes operatingRasterAttributes, int pixelSize)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            return new CopyTransform(pixelSize);
        }

        #endregion
    }

    // GrayConverter
    internal class ChainedTransform : ColorConverter
    {
        #region Members

        /// <summary>
        /// Reads the caller's source and writes the packed intermediate raster. secondConverter
        /// then reads that raster and writes the caller's destination.
        /// </summary>
        private ColorConverter firstConverter;
        private ColorConverter secondConverter;
        /// <summary>
        /// Channel count of the colour space between the two steps. It is the stride of the
        /// intermediate raster, so pixels there are packed with no padding.
        /// </summary>
        private int channelCount;
        /// <summary>
        /// Scratch raster kept between calls. EnsureIntermediateRaster replaces it when its Content
        /// is null or too short, so one instance keeps and reuses its buffer, and Transform calls
        /// on one instance must not overlap.
        /// </summary>
        private ImGearArrayRef intermediateRaster = new ImGearArrayRef();

        #endregion

        #region Ctor

        /// <summary>
        /// Only the colour space's ColorChannelCount is kept. It sets the size and stride of the
        /// scratch raster.
        /// </summary>
        private ChainedTransform(ImGearColorSpace colorSpace, ColorConverter converter1, ColorConverter converter2)
        {
            this.firstConverter = converter1;
            this.secondConverter = converter2;
            this.channelCount = colorSpace.ColorChannelCount;
        }

        #endregion

        #region ColorConverter Members

        /// <summary>
        /// Passes pixels through two converters. Step one writes pixelCount pixels of channelCount
        /// elements into the scratch raster, and step two reads them back with the same stride. The
        /// caller's strides apply only to the outer rasters.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            // Must run first. The first converter writes into intermediateRaster, which has to
            // hold channelCount * pixelCount elements.
            this.EnsureIntermediateRaster(sourceRaster, pixelCount);
            // The destination stride is channelCount, which packs the intermediate pixels.
            this.firstConverter.Transform(sourceRaster, sourcePixelSize, this.intermediateRaster, this.channelCount, pixelCount);
            // Reads with the same channelCount stride used for writing, so pixel k of the scratch
            // raster lines up with pixel k of the source.
            this.secondConverter.Transform(this.intermediateRaster, this.channelCount, destinationRaster, destinationPixelSize, pixelCount);
        }

        #endregion

        #region Implementation

        /// <summary>
        /// The source raster is only passed to PixelStorage.a, along with the channel and pixel
        /// counts. Its offset and length play no part in the size check.
        /// </summary>
        private void EnsureIntermediateRaster(ImGearArrayRef ymRaster, int pixelCount)
        {
            // Grows but never shrinks. Example: channelCount 3 and pixelCount 100 need 300
            // elements, so a 240-element buffer is replaced and a 400-element buffer is kept. Only
            // Content.Length is compared, not the scratch raster's Offset.
            if (this.intermediateRaster.Content == null || this.channelCount * pixelCount > this.intermediateRaster.Content.Length)
            {
                // Builds a STANDARD scratch raster of channelCount by pixelCount, passing the
                // source content through PixelStorage.a as the other argument.
                this.intermediateRaster = PixelStorage.a(PixelStorage.Type.STANDARD, PixelStorage.a(ymRaster.Content), this.channelCount, pixelCount);
            }
        }

        #endregion

        #region Creation

        /// <summary>
        /// Validates the attributes, then wraps the two converters in the given order: converter1
        /// runs first, converter2 second.
        /// </summary>
        public static ColorConverter Create6(ColorTransform.OperatingRasterAttributes operatingRasterAttributes, ImGearColorSpace colorSpace,
            ColorConverter converter1, ColorConverter converter2)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            return new ChainedTransform(colorSpace, converter1, converter2);
        }

        #endregion
    }

    // ColorToGrayConverterSelector
    internal sealed class LuminanceTransformFactory
    {
        #region Ctor

        private LuminanceTransformFactory()
		{
		}

        #endregion

        #region Creation

        /// <summary>
        /// Chooses a three-channel-to-one-channel converter by ValueStore. Only the int variant
        /// receives ColorDepth.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            // Each branch matches the element type that its converter casts Content to. A mismatch
            // between ValueStore and the real array type would make that cast throw.
            switch (operatingRasterAttributes.ValueStore)
            {
                case PixelStorage.StorageType.BYTE:
                    return new ByteLuminanceTransform();

                case PixelStorage.StorageType.SHORT:
                    return new ShortLuminanceTransform();

                case PixelStorage.StorageType.INT:
                    return new IntLuminanceTransform(operatingRasterAttributes.ColorDepth);
            }
            // Any ValueStore other than BYTE, SHORT and INT falls through to null instead of a
            // converter.
            return null;
        }

        #endregion
    }

    // ColorToGrayConverter<byte>
    internal sealed class ByteLuminanceTransform : ColorConverter
    {
        #region Ctor

        public ByteLuminanceTransform()
        {
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Reads the first three elements of each source pixel as weighted channels and writes one
        /// element per destination pixel. Elements after the third in a source pixel are ignored.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            byte[] s = (byte[])sourceRaster.Content;
            byte[] d = (byte[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // The weights 77, 151 and 28 sum to 256, so the shift by 8 divides by 256 and
                // white stays white: 255 * 256 >> 8 = 255. Example (200, 100, 50): 15400 + 15100 +
                // 1400 = 31900, and 31900 >> 8 = 124.
                d[j] = (byte)((s[i] * 77 + s[i + 1] * 151 + s[i + 2] * 28) >> 8);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // ColorToGrayConverter<short>
    internal sealed class ShortLuminanceTransform : ColorConverter
    {
        #region Ctor

        public ShortLuminanceTransform()
        {
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Same weighted sum as the byte version, but on 16-bit samples that are read as unsigned.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            short[] s = (short[])sourceRaster.Content;
            short[] d = (short[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // The ushort casts keep samples above 32767 positive. The largest sum, 65535 * 256
                // = 16776960, fits in an int, and after the shift 65535 becomes -1 as a short,
                // which is the same bit pattern.
                d[j] = (short)(((ushort)s[i] * 77 + (ushort)s[i + 1] * 151 + (ushort)s[i + 2] * 28) >> 8);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // ColorToGrayConverter<int>
    internal sealed class IntLuminanceTransform : ColorConverter
    {
        #region Members

        private readonly AverageCalculator averageCalculator;

        #endregion

        #region Ctor

        public IntLuminanceTransform(int colorDepth)
        {
            this.averageCalculator = AverageCalculator.Select(colorDepth);
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Reads each int sample as unsigned and forms the weighted sum in double arithmetic. The
        /// result is truncated back through uint into the int array.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            int[] s = (int[])sourceRaster.Content;
            int[] d = (int[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // Example (100, 200, 50): 30.1 + 118.4 + 5.45 = 153.95, which truncates to 153.
                d[j] = (int)(uint)(((uint)s[i] * 0.301) + ((uint)s[i + 1]) * 0.592 + ((uint)s[i + 2]) * 0.109);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // GrayToColorConverterSelector
    internal sealed class GrayExpandFactory
    {
        #region Ctor

        private GrayExpandFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Same BYTE/SHORT/INT dispatch as the other factories, for one-channel-to-three-channel
        /// expansion. It returns null for any other storage type.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            switch (operatingRasterAttributes.ValueStore)
            {
                case PixelStorage.StorageType.BYTE:
                    return new ByteGrayExpandTransform();

                case PixelStorage.StorageType.SHORT:
                    return new ShortGrayExpandTransform();

                case PixelStorage.StorageType.INT:
                    return new IntGrayExpandTransform();
            }
            return null;
        }
        #endregion
    }

    // GrayToColorConverter<byte>
    internal sealed class ByteGrayExpandTransform : ColorConverter
    {
        #region Ctor

        public ByteGrayExpandTransform()
        {
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Copies the single source element of each pixel into three destination elements. The
        /// destination stride must leave room for three elements per pixel.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            byte[] s = (byte[])sourceRaster.Content;
            byte[] d = (byte[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // Writes elements j, j+1 and j+2 with the same value, so gray value 90 becomes
                // (90, 90, 90). Any further elements of a destination pixel are left unchanged.
                d[j] = d[j + 1] = d[j + 2] = s[i];
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // GrayToColorConverter<short>
    internal sealed class ShortGrayExpandTransform : ColorConverter
    {
        #region Ctor

        public ShortGrayExpandTransform()
        {
        }

        #endregion

        #region ColorConverter Members
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            short[] s = (short[])sourceRaster.Content;
            short[] d = (short[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // The value is copied as a raw short, so no unsigned widening is needed.
                d[j] = d[j + 1] = d[j + 2] = s[i];
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // GrayToColorConverter<int>
    internal sealed class IntGrayExpandTransform : ColorConverter
    {
        #region Ctor

        public IntGrayExpandTransform()
        {
        }

        #endregion

        #region ColorConverter Members
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            int[] s = (int[])sourceRaster.Content;
            int[] d = (int[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // Copies the raw int into three elements in the same way as the byte and short
                // versions.
                d[j] = d[j + 1] = d[j + 2] = s[i];
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToGrayConverterSelector
    internal sealed class PaletteGrayFactory
    {
        #region Ctor

        private PaletteGrayFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Each variant holds the given palette array and reads it on every Transform call.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes, ImGearRGBQuad[] palette)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            switch (operatingRasterAttributes.ValueStore)
            {
                case PixelStorage.StorageType.BYTE:
                    return new BytePaletteGrayTransform(palette);

                case PixelStorage.StorageType.SHORT:
                    return new ShortPaletteGrayTransform(palette);

                case PixelStorage.StorageType.INT:
                    return new IntPaletteGrayTransform(palette);
            }
            return null;
        }
        #endregion
    }

    // IndexToGrayConverter<byte>
    internal sealed class BytePaletteGrayTransform : ColorConverter
    {
        #region Members

        /// <summary>
        /// The lookup table, indexed by the source sample value.
        /// </summary>
        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public BytePaletteGrayTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Uses each source byte as a palette index and writes the plain mean of that entry's red,
        /// green and blue.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            byte[] s = (byte[])sourceRaster.Content;
            byte[] d = (byte[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // A byte index reaches entries 0 to 255, so the palette must be at least as long
                // as the largest index present.
                IImGearRGBQuad rgbq = this.palette[s[i]];

                // The integer division truncates. Example: entry (10, 20, 31) gives 61 / 3 = 20.
                d[j] = (byte)((rgbq.Red + rgbq.Green + rgbq.Blue) / 3);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToGrayConverter<short>
    internal sealed class ShortPaletteGrayTransform : ColorConverter
    {
        #region Fields

        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public ShortPaletteGrayTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            short[] s = (short[])sourceRaster.Content;
            short[] d = (short[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // The short sample is used as the index directly, without the unsigned cast that
                // other short paths use.
                IImGearRGBQuad rgbq = this.palette[s[i]];

                // The sum of three components is divided by 3 and truncated, in the same way as
                // the byte version.
                d[j] = (short)(((ushort)rgbq.Red + (ushort)rgbq.Green + (ushort)rgbq.Blue) / 3);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToGrayConverter<int>
    internal sealed class IntPaletteGrayTransform : ColorConverter
    {
        #region Fields

        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public IntPaletteGrayTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            int[] s = (int[])sourceRaster.Content;
            int[] d = (int[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                IImGearRGBQuad rgbq = this.palette[s[i]];

                // Integer mean of the three palette components, truncated toward zero.
                d[j] = ((int)rgbq.Red + (int)rgbq.Green + (int)rgbq.Blue) / 3;
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToColorConverterSelector
    internal sealed class PaletteToRgbFactory
    {
        #region Ctor

        private PaletteToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Same storage dispatch as the other factories, for palette-index-to-three-channel
        /// expansion. It returns null for other storage types.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes, ImGearRGBQuad[] palette)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            switch (operatingRasterAttributes.ValueStore)
            {
                case PixelStorage.StorageType.BYTE:
                    return new BytePaletteToRgbTransform(palette);

                case PixelStorage.StorageType.SHORT:
                    return new ShortPaletteToRgbTransform(palette);

                case PixelStorage.StorageType.INT:
                    return new IntPaletteToRgbTransform(palette);
            }
            return null;
        }
        #endregion
    }

    // IndexToColorConverter<byte>
    internal sealed class BytePaletteToRgbTransform : ColorConverter
    {
        #region Members

        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public BytePaletteToRgbTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Looks up each source byte in the palette and writes that entry's red, green and blue
        /// into three consecutive destination elements.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            byte[] s = (byte[])sourceRaster.Content;
            byte[] d = (byte[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                // One source element per pixel is the index, and the rest of a wider source pixel
                // is ignored.
                IImGearRGBQuad rgbq = this.palette[s[i]];

                // The channel order written is red, green, blue at j, j+1 and j+2, whatever order
                // the palette entry keeps internally.
                d[j] = rgbq.Red;
                d[j + 1] = rgbq.Green;
                d[j + 2] = rgbq.Blue;
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToColorConverter<short>
    internal sealed class ShortPaletteToRgbTransform : ColorConverter
    {
        #region Members

        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public ShortPaletteToRgbTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Same lookup as the byte version, with short elements for both the index and the written
        /// components.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            short[] s = (short[])sourceRaster.Content;
            short[] d = (short[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                IImGearRGBQuad rgbq = this.palette[s[i]];

                d[j] = rgbq.Red;
                d[j + 1] = rgbq.Green;
                d[j + 2] = rgbq.Blue;
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IndexToColorConverter<int>
    internal sealed class IntPaletteToRgbTransform : ColorConverter
    {
        #region Members

        private ImGearRGBQuad[] palette;

        #endregion

        #region Ctor

        public IntPaletteToRgbTransform(ImGearRGBQuad[] palette)
        {
            this.palette = palette;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Same lookup again, writing the three palette components as int elements.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            int[] s = (int[])sourceRaster.Content;
            int[] d = (int[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;

            while (pixelCount-- != 0)
            {
                IImGearRGBQuad rgbq = this.palette[s[i]];

                d[j] = rgbq.Red;
                d[j + 1] = rgbq.Green;
                d[j + 2] = rgbq.Blue;
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // ColorTriplet
    internal sealed class ColorTriplet
    {
        #region Properties

        /// <summary>
        /// Three channel values held as doubles. The meaning of each slot depends on the converter
        /// that fills or reads it.
        /// </summary>
        public double First;

        public double Second;

        public double Third;

        #endregion

        #region Ctor

        /// <summary>
        /// Starts all three channels at 0.
        /// </summary>
        public ColorTriplet() : this(0, 0, 0)
        {
        }

        public ColorTriplet(double first, double second, double third)
        {
            this.First = first;
            this.Second = second;
            this.Third = third;
        }

        #endregion
        #region Conversion <byte>

        /// <summary>
        /// Copies three consecutive elements starting at start into First, Second and Third.
        /// </summary>
        public void LoadFromBytes(byte[] buffer, int start)
        {
            this.First = (double)buffer[start];
            this.Second = (double)buffer[start + 1];
            this.Third = (double)buffer[start + 2];
        }
        #endregion

        #region Conversion <short>

        /// <summary>
        /// The ushort cast reads 16-bit samples as unsigned, so a stored -1 loads as 65535.
        /// </summary>
        public void LoadFromShorts(short[] buffer, int start)
        {
            this.First = (double)(ushort)buffer[start];
            this.Second = (double)(ushort)buffer[start + 1];
            this.Third = (double)(ushort)buffer[start + 2];
        }
        #endregion

        #region Conversion <int>

        /// <summary>
        /// The uint cast reads samples as unsigned, so a stored -1 loads as 4294967295.
        /// </summary>
        public void LoadFromInts(int[] buffer, int start)
        {
            this.First = (double)((uint)buffer[start]);
            this.Second = (double)((uint)buffer[start + 1]);
            this.Third = (double)((uint)buffer[start + 2]);
        }
        #endregion

        #region Conversion <byte>

        /// <summary>
        /// The double-to-byte cast truncates toward zero. Converters clamp beforehand, and those
        /// that want rounding add 0.5 first.
        /// </summary>
        public void StoreToBytes(byte[] buffer, int start)
        {
            buffer[start] = (byte)this.First;
            buffer[start + 1] = (byte)this.Second;
            buffer[start + 2] = (byte)this.Third;
        }
        #endregion

        #region Conversion <short>

        /// <summary>
        /// Reverses LoadFromShorts: 65535.0 becomes ushort 65535 and is stored as short -1. The
        /// fraction is truncated.
        /// </summary>
        public void StoreToShorts(short[] buffer, int start)
        {
            buffer[start] = (short)(ushort)this.First;
            buffer[start + 1] = (short)(ushort)this.Second;
            buffer[start + 2] = (short)(ushort)this.Third;
        }
        #endregion

        #region Conversion <int>

        /// <summary>
        /// Reverses LoadFromInts through uint, truncating the fraction.
        /// </summary>
        public void StoreToInts(int[] buffer, int start)
        {
            buffer[start] = (int)((uint)this.First);
            buffer[start + 1] = (int)((uint)this.Second);
            buffer[start + 2] = (int)((uint)this.Third);
        }
        #endregion

        #region Math1

        /// <summary>
        /// Divides all three channels by the same value. The converters use it to scale samples
        /// into 0..1 by dividing by maxValue.
        /// </summary>
        public void DivideUniformly(double ch0and1and2)  
        {
            this.Divide(ch0and1and2, ch0and1and2, ch0and1and2);
        }
        #endregion

        #region Math2

        public void MultiplyUniformly(double ch2)
        {
            this.Multiply(ch2, ch2, ch2);
        }
        #endregion

        #region Mth

        /// <summary>
        /// The first argument is the lower bound and the second the upper bound. Each channel is
        /// limited on its own. Example: bounds 0 and 255 turn (-3, 120, 300) into (0, 120, 255).
        /// </summary>
        public void ClampComponents(double volumeAdjustment0and1and2, double ch2)
        {
            this.First = ColorTriplet.Clamp(volumeAdjustment0and1and2, this.First, ch2);
            this.Second = ColorTriplet.Clamp(volumeAdjustment0and1and2, this.Second, ch2);
            this.Third = ColorTriplet.Clamp(volumeAdjustment0and1and2, this.Third, ch2);
        }
        #endregion

        #region np

        public void Add(double ch0, double ch1, double ch2)
        {
            this.First += ch0;
            this.Second += ch1;
            this.Third += ch2;
        }
        #endregion

        #region Sub

        public void Subtract(double ch0, double ch1, double ch2)
        {
            this.First -= ch0;
            this.Second -= ch1;
            this.Third -= ch2;
        }
        #endregion

        #region Mul

        public void Multiply(double ch0, double ch1, double ch2)
        {
            this.First *= ch0;
            this.Second *= ch1;
            this.Third *= ch2;
        }
        #endregion

        #region Div

        public void Divide(double ch0, double ch1, double ch2)
        {
            this.First /= ch0;
            this.Second /= ch1;
            this.Third /= ch2;
        }
        #endregion

        #region Math3

        /// <summary>
        /// Applies the upper bound and then the lower one. If min were greater than max, the result
        /// would always be min.
        /// </summary>
        private static double Clamp(double min, double ch, double max)
        {
            return Math.Max(min, Math.Min(ch, max));
        }
        #endregion
    }

    // ColorTripletConverter
    internal sealed class TripletTransformFactory
    {
        #region Ctor

        private TripletTransformFactory()
        {
        }

        #endregion

        #region Construction

        /// <summary>
        /// Wraps one per-pixel triplet converter in the typed loop that matches ValueStore. It
        /// returns null for other storage types.
        /// </summary>
        public static ColorConverter Create(ISameBufferTransform converter, ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            ValueStoreValidator.Validate(operatingRasterAttributes);
            switch (operatingRasterAttributes.ValueStore)
            {
                case PixelStorage.StorageType.BYTE:
                    return new ByteTripletTransform(converter);

                case PixelStorage.StorageType.SHORT:
                    return new ShortTripletTransform(converter);

                case PixelStorage.StorageType.INT:
                    return new IntTripletTransform(converter);
            }
            return null;
        }
        #endregion
    }

    // ColorTripletConverter<byte>
    internal sealed class ByteTripletTransform : ColorConverter
    {
        #region Members

        private ISameBufferTransform tripletConverter;

        #endregion

        #region Ctor

        public ByteTripletTransform(ISameBufferTransform tripletConverter)
        {
            this.tripletConverter = tripletConverter;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Loads three bytes per source pixel into a triplet, runs the triplet converter, and
        /// stores three bytes per destination pixel. Stride elements after the third are neither
        /// read nor written.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            byte[] s = (byte[])sourceRaster.Content;
            byte[] d = (byte[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;
            // Both triplets are allocated once per call and reused for every pixel. Each converter
            // shown here sets all three output channels on every call, so values from an earlier
            // pixel cannot carry over.
            ColorTriplet rgb = new ColorTriplet();
            ColorTriplet ihs = new ColorTriplet();

            while (pixelCount-- != 0)
            {
                // The source triplet is reloaded from the buffer for every pixel. This matters
                // because several converters scale their input triplet in place.
                rgb.LoadFromBytes(s, i);
                // The first argument is the input and the second the output. The names rgb and ihs
                // fit only some of the wrapped converters.
                this.tripletConverter.Transform(rgb, ihs);
                // Storing truncates to the element type. Values were already clamped by the
                // converter, except for the one that does not clamp.
                ihs.StoreToBytes(d, j);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // ColorTripletConverter<short>
    internal sealed class ShortTripletTransform : ColorConverter
    {
        #region Members

        private ISameBufferTransform tripletConverter;

        #endregion

        #region Ctor

        public ShortTripletTransform(ISameBufferTransform tripletConverter)
        {
            this.tripletConverter = tripletConverter;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Same load, convert and store loop as the byte version, with unsigned 16-bit loads and
        /// stores.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            short[] s = (short[])sourceRaster.Content;
            short[] d = (short[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;
            ColorTriplet rgb = new ColorTriplet();
            ColorTriplet ihs = new ColorTriplet();

            while (pixelCount-- != 0)
            {
                rgb.LoadFromShorts(s, i);
                this.tripletConverter.Transform(rgb, ihs);
                ihs.StoreToShorts(d, j);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // ColorTripletConverter<int>
    internal sealed class IntTripletTransform : ColorConverter
    {
        #region Members

        private ISameBufferTransform tripletConverter;

        #endregion

        #region Ctor

        public IntTripletTransform(ISameBufferTransform tripletConverter)
        {
            this.tripletConverter = tripletConverter;
        }

        #endregion

        #region ColorConverter Members
        /// <summary>
        /// Same loop, with loads and stores that read int samples as unsigned 32-bit values.
        /// </summary>
        public override void Transform(ImGearArrayRef sourceRaster,
            int sourcePixelSize,
            ImGearArrayRef destinationRaster,
            int destinationPixelSize,
            int pixelCount)
        {
            int[] s = (int[])sourceRaster.Content;
            int[] d = (int[])destinationRaster.Content;
            int i = sourceRaster.Offset;
            int j = destinationRaster.Offset;
            ColorTriplet rgb = new ColorTriplet();
            ColorTriplet ihs = new ColorTriplet();

            while (pixelCount-- != 0)
            {
                rgb.LoadFromInts(s, i);
                this.tripletConverter.Transform(rgb, ihs);
                ihs.StoreToInts(d, j);
                i += sourcePixelSize;
                j += destinationPixelSize;
            }
        }
        #endregion
    }

    // IhsToRgbConverterSelector
    internal sealed class IhsToRgbFactory
    {
        #region Ctor

        private IhsToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// The converter reads the ColorDepth table in its constructor, and the attributes are
        /// validated inside TripletTransformFactory.Create.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new IhsToRgbFactory.IhsToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region IhsToRgb

        /// <summary>
        /// Input channels are intensity, hue and saturation in sample units, where hue is a
        /// fraction of a turn scaled by maxValue. Output is red, green and blue.
        /// </summary>
        private class IhsToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            public IhsToRgbConverter(int colorDepth)
            {
                // The largest sample value for this colour depth. Dividing by it scales samples
                // into 0..1, and multiplying by it scales results back.
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Changes its input triplet in place by scaling it to 0..1. TripletTransform reloads
            /// the input for every pixel, so this has no effect on later pixels.
            /// </summary>
            public void Transform(ColorTriplet ihs, ColorTriplet rgb)
            {
                // After this step, Second is a fraction of a turn and Third is the unscaled
                // saturation.
                ihs.DivideUniformly(this.maxValue);
                // A hue fraction of 0.25 becomes 90 degrees. The conversion to radians follows
                // because Math.Cos and Math.Sin take radians.
                ihs.Second = MathHelper.DegreesToRadians(360 * ihs.Second);
                // u and v are the polar hue and saturation turned back into a pair of axes. They
                // reverse the U and V that RgbToIhsConverter computes.
                double u = ihs.Third * Math.Cos(ihs.Second);
                double v = ihs.Third * Math.Sin(ihs.Second);

                // Round-trip example for red (1, 0, 0): the forward step gives I 1/3, hue 135
                // degrees and S 0.577, so u = -0.408 and v = 0.408. Red = 0.333 + 0.167 + 0.5 = 1,
                // blue = 0.333 - 0.333 = 0, and green = 0.333 + 0.167 - 0.5 = 0.
                rgb.First = ihs.First - 0.4082482904639 * u + 1.224744871392 * v;
                rgb.Third = ihs.First + 0.8164965809277 * u;
                rgb.Second = ihs.First - 0.4082482904639 * u - 1.224744871392 * v;
                // Scaling back by maxValue happens before clamping, so the clamp works in sample
                // units.
                rgb.MultiplyUniformly(this.maxValue);
                // Any channel pushed outside 0..1 by out-of-gamut inputs is cut to the valid
                // range.
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToIhsConverterSelector
    internal sealed class RgbToIhsFactory
    {
        #region Ctor

        private RgbToIhsFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the inverse of IhsToRgbConverter, using the same maxValue scaling.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToIhsFactory.RgbToIhsConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToIhs

        private class RgbToIhsConverter : ISameBufferTransform
        {
            private double maxValue;

            public RgbToIhsConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Scales its input to 0..1 in place. First is the channel mean, Third the length of
            /// the (U, V) vector, and Second the angle of that vector as a fraction of a turn.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet ihs)
            {
                // Dividing by maxValue before any arithmetic keeps the formula the same for every
                // colour depth.
                rgb.DivideUniformly(this.maxValue);
                // The U weights sum to zero, and so do the V weights, so gray inputs give U = V =
                // 0. Example: (0.5, 0.5, 0.5) gives U = -0.204 - 0.204 + 0.408 = 0.
                double U = -0.4082482904639 * rgb.First - 0.4082482904639 * rgb.Second + 0.8164965809277 * rgb.Third;
                double V = 0.4082482904639 * rgb.First - 0.4082482904639 * rgb.Second;
                // Intensity is the plain average of the three channels, so it stays within 0..1
                // for inputs in 0..1.
                ihs.First = (rgb.First + rgb.Second + rgb.Third) / 3;
                // atan2 gives -0.5..0.5 turns, and negative hues are wrapped by one turn into
                // 0..1.
                ihs.Second = MathHelper.RadiansToDegrees(Math.Atan2(V, U)) / 360;
                if (ihs.Second < 0)
                {
                    ihs.Second += 1;
                }
                // Example: red (1, 0, 0) gives U = -0.408 and V = 0.408, so S = sqrt(0.1667 +
                // 0.1667) = 0.577. For gray, atan2(0, 0) is 0, so hue and saturation both come out
                // 0.
                ihs.Third = Math.Sqrt(U * U + V * V);
                // All three channels are scaled back to sample units, including the hue fraction.
                ihs.MultiplyUniformly(this.maxValue);
                // Saturation can exceed 1 for saturated colours. Example: pure blue gives U about
                // 0.816, which is under 1.
                ihs.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // HlsToRgbConverterSelector
    internal sealed class HlsToRgbFactory
    {
        #region Ctor

        private HlsToRgbFactory()
        {
        }

        #endregion

        #region Construction

        /// <summary>
        /// Builds the hue, lightness and saturation converter for this colour depth and wraps it in
        /// the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new HlsToRgbFactory.HlsToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region HlsToRgb

        private class HlsToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            public HlsToRgbConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Input slots are First = hue fraction, Second = lightness and Third = saturation, in
            /// sample units. The input triplet is scaled to 0..1 in place.
            /// </summary>
            public void Transform(ColorTriplet hls, ColorTriplet rgb)
            {
                hls.DivideUniformly(this.maxValue);
                double hue = hls.First * 360;
                // m2 is the upper channel level. Example: L = 0.5 and S = 1 gives 0.5 * 2 = 1. For
                // L above 0.5 the second formula is used, so m2 does not exceed 1 for inputs in
                // 0..1.
                double m2 = (hls.Second <= 0.5) ? hls.Second * (1 + hls.Third) : hls.Second + hls.Third - hls.Second * hls.Third;
                // m1 is the lower level, mirrored around lightness so that (m1 + m2) / 2 = L. In
                // the example above, m1 = 1 - 1 = 0.
                double m1 = 2 * hls.Second - m2;

                // Zero saturation means gray: all three channels equal lightness, and the hue is
                // ignored.
                if (0 == hls.Third)
                {
                    rgb.First = rgb.Second = rgb.Third = hls.Second;
                }
                else
                {
                    // Red, green and blue sample the same hue curve shifted by +120, 0 and -120
                    // degrees. Example with hue 30, m1 = 0 and m2 = 1: red at 150 gives 1, green
                    // at 30 gives 0.5, and blue at -90, wrapped to 270, gives 0. The result is (1,
                    // 0.5, 0).
                    rgb.First = HlsToRgbFactory.HlsToRgbConverter.HueToComponent(m1, m2, hue + 120);
                    rgb.Second = HlsToRgbFactory.HlsToRgbConverter.HueToComponent(m1, m2, hue);
                    rgb.Third = HlsToRgbFactory.HlsToRgbConverter.HueToComponent(m1, m2, hue - 120);
                }
                // Scaled back to sample units and then clamped.
                rgb.MultiplyUniformly(this.maxValue);
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
            #region Implementation

            /// <summary>
            /// Piecewise-linear curve over one turn. It rises from low to high over 0..60, stays
            /// high up to 180, falls back to low over 180..240, and stays low for the rest.
            /// </summary>
            private static double HueToComponent(double low, double high, double hue)
            {
                // Only one turn is added or removed. That covers the range Transform passes,
                // roughly -120..480 for a hue fraction in 0..1.
                if (360 <= hue)
                {
                    hue -= 360;
                }
                else if (0 > hue)
                {
                    hue += 360;
                }

                // Example: low 0, high 1 and hue 30 give 0 + 1 * 30 / 60 = 0.5.
                if (hue < 60)
                {
                    return low + (high - low) * hue / 60;
                }
                else if (hue < 180)
                {
                    return high;
                }
                else if (hue < 240)
                {
                    return low + (high - low) * (240 - hue) / 60;
                }
                // From 240 up to 360 the component sits at the lower level.
                return low;
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToHlsConverterSelector
    internal sealed class RgbToHlsFactory
    {
        #region Ctor

        private RgbToHlsFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the inverse of HlsToRgbConverter for this colour depth and wraps it in the typed
        /// loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToHlsFactory.RgbToHlsConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToHls

        private class RgbToHlsConverter : ISameBufferTransform
        {
            private double maxValue;

            public RgbToHlsConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Writes First = hue fraction, Second = lightness and Third = saturation, all scaled
            /// to sample units. The input triplet is scaled to 0..1 in place.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet hls)
            {
                // min and max below are taken from the scaled channels, so lightness and
                // saturation come out in 0..1.
                rgb.DivideUniformly(this.maxValue);
                double min = Math.Min(rgb.First, Math.Min(rgb.Second, rgb.Third));
                double max = Math.Max(rgb.First, Math.Max(rgb.Second, rgb.Third));

                hls.First = 0;
                // Lightness is the midpoint of the largest and smallest channel. Example: (1, 0.5,
                // 0) gives 0.5.
                hls.Second = (max + min) / 2;
                hls.Third = 0;
                // When all channels are equal the result stays gray, with hue 0 and saturation 0.
                // This also avoids dividing by a zero delta below.
                if (max != min)
                {
                    // The denominator depends on the side of 0.5 and is positive whenever max and
                    // min differ within 0..1. Example: (1, 0.5, 0) with L = 0.5 gives 1 / 1 = 1.
                    hls.Third = (hls.Second <= 0.5) ? (max - min) / (max + min) : (max - min) / (2 - max - min);
                    double delta = max - min;
                    // Red is checked first, so ties between channels resolve to red, then green.
                    // One of the three checks always matches because max is one of them.
                    if (rgb.First == max)
                    {
                        // Red sector, value in -1..1. Example: (1, 0.5, 0) gives (0.5 - 0) / 1 =
                        // 0.5.
                        hls.First = (rgb.Second - rgb.Third) / delta;
                    }
                    else if (rgb.Second == max)
                    {
                        hls.First = 2 + (rgb.Third - rgb.First) / delta;
                    }
                    else if (rgb.Third == max)
                    {
                        hls.First = 4 + (rgb.First - rgb.Second) / delta;
                    }

                    // Turns sector units into degrees. The example becomes 0.5 * 60 = 30.
                    hls.First *= 60;

                    // Only the red sector can go negative, down to -60 degrees. Adding one turn
                    // puts it into 300..360.
                    if (hls.First < 0)
                    {
                        hls.First += 360;
                    }
                }
                // Turns degrees into a fraction of a turn. The example becomes 30 / 360 = 0.0833,
                // which HlsToRgbConverter multiplies back by 360.
                hls.First /= 360;
                hls.MultiplyUniformly(this.maxValue);
                hls.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // LabToRgbConverterSelector
    internal sealed class LabToRgbFactory
    {
        #region Ctor

        private LabToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new LabToRgbFactory.LabToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region LabToRgb

        private class LabToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            /// <summary>
            /// halfValue is the stored sample that means zero for the two signed chroma channels.
            /// </summary>
            public LabToRgbConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Decodes stored samples into L, a and b, maps them through the inverse curve to X, Y
            /// and Z, and then applies a 3x3 matrix to get red, green and blue. It reverses
            /// RgbToLabConverter, which encodes white as (maxValue, halfValue, halfValue).
            /// </summary>
            public void Transform(ColorTriplet lab, ColorTriplet rgb)
            {
                // Subtracting halfValue from the second and third channels turns them back into
                // signed values. Lightness has no offset.
                lab.Subtract(0, this.halfValue, this.halfValue);
                lab.DivideUniformly(this.maxValue);
                // Example: stored (maxValue, halfValue, halfValue) becomes L = 100, a = 0, b = 0.
                lab.Multiply(100, 256, 256);

                // fy is the middle term shared by all three axes. For L = 100, fy = 116 / 116 = 1.
                double fy = (lab.First + 16) / 116;
                double Y = LabToRgbFactory.LabToRgbConverter.InverseLabCurve(fy);
                // The 0.951 and 1.089 factors undo the divisions in RgbToLabConverter. For L =
                // 100, a = 0 and b = 0 this gives X = 0.951, Y = 1 and Z = 1.089.
                double X = LabToRgbFactory.LabToRgbConverter.InverseLabCurve(lab.Second / 500 + fy) * 0.951;
                double Z = LabToRgbFactory.LabToRgbConverter.InverseLabCurve(fy - lab.Third / 200) * 1.089;

                // For X = 0.951, Y = 1 and Z = 1.089: red = 2.913 - 1.393 - 0.518 = 1.002, which
                // is about 1. The other two rows also give about 1, so white comes back as white.
                rgb.First = 3.063 * X - 1.393 * Y - 0.476 * Z;
                rgb.Second = -0.969 * X + 1.876 * Y + 0.042 * Z;
                rgb.Third = 0.068 * X - 0.229 * Y + 1.069 * Z;
                rgb.MultiplyUniformly(this.maxValue);
                // Adding 0.5 before clamping makes the truncating cast in StoreTo* round to
                // nearest, not down.
                rgb.Add(0.5, 0.5, 0.5);
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
            #region Implementation

            /// <summary>
            /// Inverse of RgbToLabConverter.LabCurve. The threshold cubed is about 0.008856, the
            /// forward threshold, and 0.13793 is 16 / 116. This makes the linear branch the exact
            /// inverse of the forward linear branch.
            /// </summary>
            private static double InverseLabCurve(double x)
            {
                // Below the threshold the forward curve is linear, so this branch reverses 7.787 *
                // x + 16 / 116.
                if (x <= 0.206893034423)
                {
                    return (x - 0.13793103448275862) / 7.787;
                }
                return x * x * x;
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToLabConverterSelector
    internal sealed class RgbToLabFactory
    {
        #region Ctor

        private RgbToLabFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToLabFactory.RgbToLabConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToLab

        private class RgbToLabConverter : ISameBufferTransform
        {
            private double halfValue;

            private double maxValue;

            public RgbToLabConverter(int colorDepth)
            {
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Maps red, green and blue to X, Y and Z with a 3x3 matrix and applies the Lab curve.
            /// It then encodes L as 0..maxValue and a and b around halfValue. The input triplet is
            /// scaled to 0..1 in place.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet lab)
            {
                rgb.DivideUniformly(this.maxValue);

                // The row sums are 0.951 for x, 1.0 for y and 1.089 for z. Together with the
                // divisions below, white (1, 1, 1) gives x = y = z = 1.
                double x = 0.431 * rgb.First + 0.342 * rgb.Second + 0.178 * rgb.Third;
                double y = 0.222 * rgb.First + 0.707 * rgb.Second + 0.071 * rgb.Third;
                double z = 0.02 * rgb.First + 0.13 * rgb.Second + 0.939 * rgb.Third;

                // After these divisions white has x = 1 and z = 1, so both a and b come out 0 for
                // white.
                x /= 0.951;
                z /= 1.089;

                // White gives LabCurve(1) = 1, so L = 116 - 16 = 100. Black gives LabCurve(0) = 16
                // / 116, so L = 0.
                lab.First = 116 * RgbToLabFactory.RgbToLabConverter.LabCurve(y) - 16;
                lab.Second = 500 * (RgbToLabFactory.RgbToLabConverter.LabCurve(x) - RgbToLabFactory.RgbToLabConverter.LabCurve(y));
                lab.Third = 200 * (RgbToLabFactory.RgbToLabConverter.LabCurve(y) - RgbToLabFactory.RgbToLabConverter.LabCurve(z));

                // Turns L = 100 into 1. a and b are divided by 256 and then centred on halfValue
                // after scaling. White is stored as (maxValue, halfValue, halfValue).
                lab.Divide(100, 256, 256);
                lab.MultiplyUniformly(this.maxValue);
                lab.Add(0, this.halfValue, this.halfValue);
                lab.ClampComponents(0, this.maxValue);
            }
            #endregion
            #region Implementation

            /// <summary>
            /// Cube root above the threshold and a straight line below it. At 0.008856 both
            /// branches give about 0.2069, so the curve has no jump.
            /// </summary>
            private static double LabCurve(double channel)
            {
                if (0.008856 < channel)
                {
                    return System.Math.Pow(channel, 0.3333333333333333);
                }
                return 7.787 * channel + 0.13793103448275862;
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // YuvToRgbConverterSelector
    internal sealed class YuvToRgbFactory
    {
        #region Ctor

        private YuvToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new YuvToRgbFactory.YuvToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region YuvToRgb

        private class YuvToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public YuvToRgbConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Treats the second and third stored channels as signed values centred on halfValue.
            /// It scales everything to 0..1, applies the inverse matrix and scales back, and
            /// changes the input triplet in place.
            /// </summary>
            public void Transform(ColorTriplet yuv, ColorTriplet rgb)
            {
                // After this subtraction a gray pixel stored as (Y, halfValue, halfValue) becomes
                // (Y, 0, 0).
                yuv.Subtract(0, this.halfValue, this.halfValue);
                yuv.DivideUniformly(this.maxValue);
                // With both colour channels at 0, all three outputs equal the first channel, so
                // grays pass through unchanged.
                rgb.First = yuv.First + 1.13983 * yuv.Third;
                rgb.Second = yuv.First - 0.39465 * yuv.Second - 0.5806 * yuv.Third;
                rgb.Third = yuv.First + 2.03211 * yuv.Second;
                rgb.MultiplyUniformly(this.maxValue);
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToYuvConverterSelector
    internal sealed class RgbToYuvFactory
    {
        #region Ctor

        private RgbToYuvFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToYuvFactory.RgbToYuvConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToYuv

        private class RgbToYuvConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public RgbToYuvConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Scales the input to 0..1 in place. It writes a weighted brightness and two
            /// colour-difference channels, scaled to sample units and offset by halfValue so that
            /// negative values can be stored.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet yuv)
            {
                rgb.DivideUniformly(this.maxValue);
                // The weights sum to 1, so white stays at 1 before scaling back.
                yuv.First = 0.299 * rgb.First + 0.587 * rgb.Second + 0.114 * rgb.Third;
                // The weights of each of the two colour rows sum to about 0. Example: a gray input
                // gives roughly 0, which is stored as halfValue.
                yuv.Second = -0.14713 * rgb.First - 0.28886 * rgb.Second + 0.436 * rgb.Third;
                yuv.Third = 0.615 * rgb.First - 0.51498 * rgb.Second - 0.10001 * rgb.Third;
                yuv.MultiplyUniformly(this.maxValue);
                // The offset is added after scaling by maxValue, so it is in sample units and
                // matches the subtraction in YuvToRgbConverter.
                yuv.Add(0, this.halfValue, this.halfValue);
                yuv.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // YcbcrToRgbConverterSelector
    internal sealed class YCbCrToRgbFactory
    {
        #region Ctor

        private YCbCrToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new YCbCrToRgbFactory.YCbCrToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region YcbcrToRgb

        private class YCbCrToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public YCbCrToRgbConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Unlike the YUV pair, this works directly in sample units with no division by
            /// maxValue. halfValue is subtracted from the two chroma channels in place before the
            /// matrix is applied.
            /// </summary>
            public void Transform(ColorTriplet ycbcr, ColorTriplet rgb)
            {
                // Example: gray stored as (100, halfValue, halfValue) becomes (100, 0, 0), and all
                // three outputs are 100.
                ycbcr.Subtract(0, this.halfValue, this.halfValue);
                rgb.First = ycbcr.First + 1.402 * ycbcr.Third;
                rgb.Second = ycbcr.First - 0.34414 * ycbcr.Second - 0.71414 * ycbcr.Third;
                rgb.Third = ycbcr.First + 1.772 * ycbcr.Second;
                // The clamp is the only use of maxValue here.
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToYcbcrConverterSelector
    internal sealed class RgbToYCbCrFactory
    {
        #region Ctor

        private RgbToYCbCrFactory()
        {
        }

        #endregion

        #region Construction

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToYCbCrFactory.RgbToYCbCrConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToYcbcr

        private class RgbToYCbCrConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public RgbToYCbCrConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Works in sample units and leaves the input triplet unchanged. halfValue is added to
            /// the two chroma channels so that their signed results become storable samples.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet ycbcr)
            {
                // The luma weights sum to 1, so gray (100, 100, 100) gives 100.
                ycbcr.First = 0.299 * rgb.First + 0.587 * rgb.Second + 0.114 * rgb.Third;
                // The Cb and Cr weights each sum to 0. Gray therefore gives exactly halfValue in
                // both, which YCbCrToRgbConverter subtracts again.
                ycbcr.Second = -0.1687 * rgb.First - 0.3313 * rgb.Second + 0.5 * rgb.Third + this.halfValue;
                ycbcr.Third = 0.5 * rgb.First - 0.4187 * rgb.Second - 0.0813 * rgb.Third + this.halfValue;
                ycbcr.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // YiqToRgbConverterSelector
    internal sealed class YiqToRgbFactory
    {
        #region Ctor

        private YiqToRgbFactory()
        {
        }

        #endregion

        #region Creation

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new YiqToRgbFactory.YiqToRgbConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region YiqToRgb

        private class YiqToRgbConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public YiqToRgbConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            public void Transform(ColorTriplet yiq, ColorTriplet rgb)
            {
                // A gray pixel stored as (Y, halfValue, halfValue) becomes (Y, 0, 0), and the rows
                // then give Y for all three outputs.
                yiq.Subtract(0, this.halfValue, this.halfValue);
                rgb.First = yiq.First + 0.956 * yiq.Second + 0.621 * yiq.Third;
                rgb.Second = yiq.First - 0.272 * yiq.Second - 0.647 * yiq.Third;
                rgb.Third = yiq.First - 1.105 * yiq.Second + 1.702 * yiq.Third;
                rgb.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // RgbToYiqConverterSelector
    internal sealed class RgbToYiqFactory
    {
        #region Ctor

        private RgbToYiqFactory()
        {
        }

        #endregion

        #region Constrution

        /// <summary>
        /// Builds the converter with the maxValue and halfValue of this colour depth and wraps it
        /// in the typed loop.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new RgbToYiqFactory.RgbToYiqConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region RgbToYiq

        private class RgbToYiqConverter : ISameBufferTransform
        {
            private double maxValue;

            private double halfValue;

            public RgbToYiqConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
                this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Works in sample units without scaling. The two chroma rows are offset by halfValue
            /// and all three results are clamped to 0..maxValue.
            /// </summary>
            public void Transform(ColorTriplet rgb, ColorTriplet yiq)
            {
                yiq.First = 0.299 * rgb.First + 0.587 * rgb.Second + 0.114 * rgb.Third;
                // Both chroma rows have weights that sum to 0, so gray input gives exactly
                // halfValue in each.
                yiq.Second = 0.596 * rgb.First - 0.274 * rgb.Second - 0.322 * rgb.Third + this.halfValue;
                yiq.Third = 0.212 * rgb.First - 0.523 * rgb.Second + 0.311 * rgb.Third + this.halfValue;
                yiq.ClampComponents(0, this.maxValue);
            }
            #endregion
        }
        #endregion
        #endregion
    }

    // InvertConverter
    internal sealed class InvertFactory
    {
        #region Ctor

        private InvertFactory()
        {
        }

        #endregion

        #region Construction

        /// <summary>
        /// Wraps a per-channel inversion in the typed triplet loop for this colour depth.
        /// </summary>
        public static ColorConverter Create(ColorTransform.OperatingRasterAttributes operatingRasterAttributes)
        {
            return TripletTransformFactory.Create(new InvertFactory.InvertConverter(operatingRasterAttributes.ColorDepth), operatingRasterAttributes);
        }

        #region ISameBufferTransform

        private class InvertConverter : ISameBufferTransform
        {
            private double maxValue;

            public InvertConverter(int colorDepth)
            {
                this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
            }

            #region ISameBufferTransform Members
            /// <summary>
            /// Does not clamp and does not change its source. Inputs in 0..maxValue map back into
            /// the same range.
            /// </summary>
            public void Transform(ColorTriplet source, ColorTriplet destination)
            {
                // Example with maxValue 255: (55, 0, 255) becomes (200, 255, 0). Applying the
                // inversion twice gives back the original triplet.
                destination.First = this.maxValue - source.First;
                destination.Second = this.maxValue - source.Second;
                destination.Third = this.maxValue - source.Third;
            }
            #endregion
        }
        #endregion
        #endregion
    }
}
