/*
 * Runs neighbourhood filters on ImageGear DIBs in place. The filters are linear kernel convolution
 * with a choice of result clamping, sharpening presets, a box mean, a median, separable Gaussian
 * smoothing and edge enhancement, and binary and grayscale morphology; a few other filters are
 * handed on to helper classes. The filters implemented here each build a ConvolutionSource over
 * the DIB and call FillRows once. Then, for each row from Top to Top+Height-1, they call
 * AdvanceRow before reading the kernel-height row buffers and writing results back into the DIB
 * they were given. Nested accessor classes hide the sample type, and the entry points choose one
 * by color space, bits per channel and signedness. Morphology goes through ConvolutionBase, which
 * builds a per-row result buffer that SetRaster then writes out.
 */
namespace ColorConversion
{
    using App.Metadata;
    using ImageGear.Core;
    using ImageGear.Processing;
    using System;

    /// <summary>
    /// Holds only static entry points and nested helper types and keeps no instance state, so each
    /// call works only on the DIB, kernel and rectangle it is given.
    /// </summary>
    internal class Convolution
    {
        /// <summary>
        /// Turns an accumulated filter result into a value the channel can store, according to
        /// mode; maxValue is the channel's largest sample, and half is maxValue shifted right once,
        /// so 255 gives 127 and 65535 gives 32767.
        /// </summary>
        private static int ClampResult(ImGearConvolutionResults mode, int maxValue, int value)
        {
            int half = maxValue >> 1;
            switch (mode)
            {
                // RAW clamps into 0..maxValue, so with maxValue 255 the value -40 becomes 0, 300
                // becomes 255 and 90 stays 90.
                case ImGearConvolutionResults.RAW:
                    if (value < 0)
                    {
                        return 0;
                    }
                    if (value > maxValue)
                    {
                        return maxValue;
                    }
                    return value;

                // ABS folds negative results to their magnitude and then caps them, so with
                // maxValue 255 the value -40 becomes 40 and -300 becomes 255.
                case ImGearConvolutionResults.ABS:
                    if (value < 0)
                    {
                        value = -value;
                    }
                    if (value > maxValue)
                    {
                        value = maxValue;
                    }
                    return value;

                // SIGNED stores negative results as maxValue + 1 plus the value, the two's
                // complement form, so the caller's raster type decides how those values are read
                // back; results at or below -half all map to the same value.
                case ImGearConvolutionResults.SIGNED:
                    // With maxValue 255 and half 127, -10 becomes 256 - 10 = 246, while -127 and
                    // -500 both become 256 - 127 = 129; positive values clamp as in RAW.
                    if (value <= -half)
                    {
                        return ((maxValue + 1) - half);
                    }
                    if (value < 0)
                    {
                        return ((maxValue + 1) + value);
                    }
                    if (value > maxValue)
                    {
                        return maxValue;
                    }
                    return value;

                // CENTERED clamps to the range -half..half+1 and then shifts by half, so zero
                // lands mid-range. With maxValue 255 and half 127, -200 gives 0, 0 gives 127, 50
                // gives 177, and 200 is capped to 128 and gives 255.
                case ImGearConvolutionResults.CENTERED:
                    if (value < -half)
                    {
                        value = -half;
                    }
                    else if (value > half)
                    {
                        value = half + 1;
                    }
                    value += half;
                    return value;
            }
            // A mode not handled above yields 0 for every pixel, so the caller writes zeros rather
            // than failing.
            return 0;
        }

        /// <summary>
        /// Erodes dib within rect, using the non-zero entries of structure as the structuring
        /// element, and returns the same object. A RunLengthDib is eroded as binary data, where a
        /// pixel survives only if every covered source pixel is set. Any other DIB is eroded as
        /// gray data, where each pixel becomes the minimum of the covered samples minus their
        /// weights.
        /// </summary>
        public static ImGearDIB ErodeBinary(ImGearDIB dib, int[,] structure, IImGearRectangle rect)
        {
            if (dib is RunLengthDib)
            {
                RunLengthDib bitDib = (RunLengthDib)dib;
                MatrixKernel bitKernel = new MatrixKernel(structure, 1.0, dib);
                ConvolutionSource bitSource = new ConvolutionSource(bitDib, bitKernel, 0, dib.ColorSpace.ColorChannelCount, rect);
                BinaryErosion binaryErosion = new BinaryErosion(bitSource, dib);
                // FillRows must run once before the loop. Each row then needs AdvanceRow before
                // ApplyKernelToRow reads the kernel-height row buffers, and SetRaster only after
                // the result row is complete.
                bitSource.FillRows();
                for (int i = bitSource.Top; i < (bitSource.Top + bitSource.Height); i++)
                {
                    bitSource.AdvanceRow(i);
                    binaryErosion.ApplyKernelToRow(i);
                    binaryErosion.SetRaster(i);
                }
                return bitDib;
            }
            // Any DIB that is not run-length is cast to ArrayDIB, so a DIB of another type ends in
            // an InvalidCastException here.
            ArrayDIB arrayDib = (ArrayDIB)dib;
            MatrixKernel kernel = new MatrixKernel(structure, 1.0, dib);
            ConvolutionSource source = new ConvolutionSource(arrayDib, kernel, 0, dib.ColorSpace.ColorChannelCount, rect);
            GrayErosion grayErosion = new GrayErosion(source, dib);
            int row;
            source.FillRows();
            for (row = source.Top; row < (source.Top + source.Height); row++)
            {
                source.AdvanceRow(row);
                grayErosion.ApplyKernelToRow(row);
                grayErosion.SetRaster(row);
            }
            return arrayDib;
        }

        /// <summary>
        /// Mirrors ErodeBinary with the opposite operator. Binary data sets a pixel if any covered
        /// source pixel is set; gray data takes the maximum of the covered samples plus their
        /// weights. The same DIB object is returned.
        /// </summary>
        public static ImGearDIB DilateBinary(ImGearDIB dib, int[,] structure, IImGearRectangle rect)
        {
            if (dib is RunLengthDib)
            {
                RunLengthDib bitDib = (RunLengthDib)dib;
                MatrixKernel bitKernel = new MatrixKernel(structure, 1.0, dib);
                ConvolutionSource bitSource = new ConvolutionSource(bitDib, bitKernel, 0, dib.ColorSpace.ColorChannelCount, rect);
                BinaryDilation binaryDilation = new BinaryDilation(bitSource, dib);
                bitSource.FillRows();
                for (int i = bitSource.Top; i < (bitSource.Top + bitSource.Height); i++)
                {
                    bitSource.AdvanceRow(i);
                    binaryDilation.ApplyKernelToRow(i);
                    binaryDilation.SetRaster(i);
                }
                return bitDib;
            }
            ArrayDIB arrayDib = (ArrayDIB)dib;
            MatrixKernel kernel = new MatrixKernel(structure, 1.0, dib);
            ConvolutionSource source = new ConvolutionSource(arrayDib, kernel, 0, dib.ColorSpace.ColorChannelCount, rect);
            GrayDilation grayDilation = new GrayDilation(source, dib);
            int row;
            source.FillRows();
            for (row = source.Top; row < (source.Top + source.Height); row++)
            {
                source.AdvanceRow(row);
                grayDilation.ApplyKernelToRow(row);
                grayDilation.SetRaster(row);
            }
            return arrayDib;
        }

        /// <summary>
        /// Convolves the channels from the source's FirstChannel to its LastChannel with an integer
        /// weight matrix inside rect and writes each result back into dib. Each output is the
        /// weighted sum, scaled by normalizer, optionally added to the pixel's current value, and
        /// then clamped by ClampResult using the results mode. The DIB must be an ArrayDIB, and the
        /// accessor for its sample type is chosen first.
        /// </summary>
        public static ImGearDIB ConvolveKernel(ImGearDIB dib, int[,] weights, double normalizer, ImGearConvolutionResults results, bool added, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            ArrayDIB arrayDib = (ArrayDIB)dib;
            int index = 0;
            int row = 0;

            MatrixKernel kern = new MatrixKernel(weights, normalizer, dib);
            ConvolutionSource source = new ConvolutionSource(arrayDib, kern, greyscaleStart, compIndex, rect);
            PixelAccessor4 convbuff = null;

            ImGearColorSpace colorSpace = arrayDib.ColorSpace;
            // CMYK data picks its accessor by bit depth alone, so the DIB's Signed flag plays no
            // part for CMYK.
            if (colorSpace.Value == ImGearColorSpaceIDs.CMYK)
            {
                switch (arrayDib.BitsPerChannel)
                {
                    case 0x08:
                        convbuff = new PlainByteAccessor(source);
                        break;
                    case 0x10:
                        convbuff = new PlainUnsignedShortAccessor(source);
                        break;
                    case 0x20:
                        convbuff = new PlainInt32Accessor(source);
                        break;
                }
            }
            else
            {
                // Multiplying the bit depth by -1 for signed data lets one switch tell signed from
                // unsigned; a signed 16-bit DIB gives -16 and an unsigned one gives 16.
                int signedIndicator = (!dib.Signed) ? 1 : -1;
                switch (arrayDib.BitsPerChannel * signedIndicator)
                {
                    case -32:
                        convbuff = new Int32ValueAccessor(source);
                        break;
                    case -16:
                        convbuff = new ShortAccessor(source);
                        break;
                    case -8:
                        convbuff = new SignedByteAccessor(source);
                        break;
                    case 8:
                        convbuff = new ByteAccessor(source);
                        break;
                    case 16:
                        convbuff = new UnsignedShortAccessor(source);
                        break;
                    case 32:
                        convbuff = new Int32Accessor(source);
                        break;
                }
            }

            // The stride is the element count of one full raster row, so row * stride is the
            // offset of that row in the sample data.
            int stride = arrayDib.GetRowStride();
            source.FillRows();
            // resultsBuf holds one sum per source column and is indexed by absolute column. It is
            // cleared for each channel, so sums from one channel never carry into the next.
            int[] resultsBuf = new int[source.SourceWidth];
            int lastRow = (source.Top + source.Height) - 1;
            for (row = source.Top; row <= lastRow; row++)
            {
                source.AdvanceRow(row);
                for (int channel = source.FirstChannel; channel <= source.LastChannel; channel++)
                {
                    System.Array.Clear(resultsBuf, 0, resultsBuf.Length);
                    int maxValue = source.MaxValues[channel];

                    // For every kernel row k, SetBuffer selects row buffer k, and each non-zero
                    // weight is passed to Convolve with the offset of its kernel column. After all
                    // rows, the entry of resultsBuf for each column is read as that column's
                    // weighted sum; zero weights are skipped to save a pass.
                    for (int k = 0; k < kern.Height; k++)
                    {
                        convbuff.SetBuffer(k);
                        int sourceOffset = channel;
                        for (index = 0; index < kern.Width; index++)
                        {
                            int weight = kern.Weights[k, index];
                            if (weight != 0)
                            {
                                // The offset is channel + (index + Left) * ChannelCount. For
                                // example, with Left 2, ChannelCount 3, channel 1 and kernel
                                // column 2, sourceOffset is 1 + 6 = 7 and the offset is 7 + 6 =
                                // 13.
                                int offset = sourceOffset + (source.Left * source.ChannelCount);
                                convbuff.Convolve(offset, weight, resultsBuf);
                            }
                            sourceOffset += source.ChannelCount;
                        }
                    }

                    // target starts at the first pixel of the rectangle in this row for this
                    // channel and then steps one pixel, that is ChannelCount elements, per column.
                    int target = (row * stride) + channel + (source.Left * source.ChannelCount);
                    int lastColumn = source.Left + source.Width - 1;
                    int column = source.Left;
                    while (column <= lastColumn)
                    {
                        // The cast truncates toward zero, so a sum of 85 with normalizer 0.125
                        // gives 10.625, which becomes 10. With added set, the current sample is
                        // read before it is overwritten, so the kernel output works as a
                        // correction on the original pixel.
                        int srcVal = (int)(resultsBuf[column] * kern.Normalizer);
                        if (added)
                        {
                            srcVal += convbuff.GetRasterValue(target);
                        }
                        // Clamping happens after the addition, so an added result that goes out of
                        // range is pinned by the mode; in RAW mode 250 + 10 becomes 255 for 8-bit
                        // data.
                        convbuff.SetRasterValue(target, ClampResult(results, maxValue, srcVal));
                        column++;
                        target += source.ChannelCount;
                    }
                }
            }
            return arrayDib;
        }

        /// <summary>
        /// The nine weights sum to 0, so a flat region gives a sum of 0. With added set, those
        /// pixels keep their value and only local contrast is boosted.
        /// </summary>
        private static int[,] CreateSmallSharpenKernel()
        {
            int[,] numArray = new int[3, 3];
            numArray[0, 0] = 1;
            numArray[0, 1] = -2;
            numArray[0, 2] = 1;
            numArray[1, 0] = -2;
            numArray[1, 1] = 4;
            numArray[1, 2] = -2;
            numArray[2, 0] = 1;
            numArray[2, 1] = -2;
            numArray[2, 2] = 1;
            return numArray;
        }

        /// <summary>
        /// Row sums are -5, 0, 10, 0 and -5, so the 5x5 weights also total 0 and leave flat areas
        /// unchanged when the result is added back.
        /// </summary>
        private static int[,] CreateLargeSharpenKernel()
        {
            int[,] numArray = new int[5, 5];
            numArray[0, 0] = -1;
            numArray[0, 1] = -1;
            numArray[0, 2] = -1;
            numArray[0, 3] = -1;
            numArray[0, 4] = -1;
            numArray[1, 0] = -1;
            numArray[1, 1] = 0;
            numArray[1, 2] = 2;
            numArray[1, 3] = 0;
            numArray[1, 4] = -1;
            numArray[2, 0] = -1;
            numArray[2, 1] = 2;
            numArray[2, 2] = 8;
            numArray[2, 3] = 2;
            numArray[2, 4] = -1;
            numArray[3, 0] = -1;
            numArray[3, 1] = 0;
            numArray[3, 2] = 2;
            numArray[3, 3] = 0;
            numArray[3, 4] = -1;
            numArray[4, 0] = -1;
            numArray[4, 1] = -1;
            numArray[4, 2] = -1;
            numArray[4, 3] = -1;
            numArray[4, 4] = -1;
            return numArray;
        }

        /// <summary>
        /// Presets 1 to 4 use the 3x3 kernel scaled by 0.125 to 0.75, and presets 5 to 7 use the
        /// 5x5 kernel scaled by 0.0625 to 0.25; all use RAW clamping with the result added. For
        /// example, with preset 1, a pixel of 100 with eight neighbours of 80 sums to 400 - 640 +
        /// 320 = 80, which scales to 10 and is written as 110.
        /// </summary>
        public static ImGearDIB ApplyPresetConvolution(ImGearDIB dib, int preset, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            int[,] numArray;
            switch (preset)
            {
                case 1:
                    numArray = CreateSmallSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.125, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 2:
                    numArray = CreateSmallSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.25, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 3:
                    numArray = CreateSmallSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.5, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 4:
                    numArray = CreateSmallSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.75, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 5:
                    numArray = CreateLargeSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.0625, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 6:
                    numArray = CreateLargeSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.125, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);

                case 7:
                    numArray = CreateLargeSharpenKernel();
                    return ConvolveKernel(dib, numArray, 0.25, ImGearConvolutionResults.RAW, true, greyscaleStart, compIndex, rect);
            }
            // A preset outside 1 to 7 returns null and leaves the DIB unchanged, so callers must
            // check for null.
            return null;
        }

        /// <summary>
        /// Replaces each sample in rect with the integer mean of a square window. The window side
        /// is set by size: 0 gives 1, 1 gives 3, 2 gives 5, 3 gives 7, and 4 or any other value
        /// gives 9. Column sums are computed once per row, and a running sum then slides across
        /// them, so the cost per pixel does not grow with the window width.
        /// </summary>
        public static ImGearDIB ApplyMeanFilter(ImGearDIB dib, int size, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            int kernelWidth;
            int kernelHeight;
            int row;
            int channel;
            int column;
            int srcVal = 1;
            int kernelSize = 1;
            // srcVal is the divisor, the square of kernelSize: 1, 9, 25, 49 or 81.
            switch (size)
            {
                case 0:
                    srcVal = 1;
                    kernelSize = 1;
                    break;

                case 1:
                    srcVal = 9;
                    kernelSize = 3;
                    break;

                case 2:
                    srcVal = 0x19;
                    kernelSize = 5;
                    break;

                case 3:
                    srcVal = 0x31;
                    kernelSize = 7;
                    break;

                case 4:
                    srcVal = 0x51;
                    kernelSize = 9;
                    break;

                default:
                    srcVal = 0x51;
                    kernelSize = 9;
                    break;
            }
            ArrayDIB arrayDib = (ArrayDIB)dib;
            int width = arrayDib.Width;
            int height = arrayDib.Height;
            // When the window is wider than the image, its width becomes an odd number built from
            // the image width: a width of 6 gives 7 and a width of 5 gives 5. The height is
            // handled the same way.
            if (kernelSize > width)
            {
                kernelWidth = ((width / 2) * 2) + 1;
            }
            else
            {
                kernelWidth = kernelSize;
            }
            if (kernelSize > height)
            {
                kernelHeight = ((height / 2) * 2) + 1;
            }
            else
            {
                kernelHeight = kernelSize;
            }
            ConvolutionKernel kern = new ConvolutionKernel(kernelWidth, kernelHeight, srcVal);
            ConvolutionSource source = new ConvolutionSource(arrayDib, kern, greyscaleStart, compIndex, rect);
            PixelAccessorBase iter = null;
            ImGearColorSpace colorSpace = arrayDib.ColorSpace;
            if (colorSpace.Value == ImGearColorSpaceIDs.CMYK)
            {
                switch (arrayDib.BitsPerChannel)
                {
                    case 8:
                        iter = new CmykBytePixelAccessor(source);
                        break;
                    case 16:
                        iter = new CmykUShortPixelAccessor(source);
                        break;
                    case 32:
                        iter = new CmykIntPixelAccessor(source);
                        break;
                }
            }
            else
            {
                int signedIndicator = (!dib.Signed) ? 1 : -1;
                switch (arrayDib.BitsPerChannel * signedIndicator)
                {
                    case -32:
                        iter = new IntPixelAccessorAlt(source);
                        break;
                    case -16:
                        iter = new ShortPixelAccessor(source);
                        break;
                    case -8:
                        iter = new SignedBytePixelAccessor(source);
                        break;
                    case 8:
                        iter = new BytePixelAccessor(source);
                        break;
                    case 16:
                        iter = new UShortPixelAccessor(source);
                        break;
                    case 32:
                        iter = new IntPixelAccessor(source);
                        break;
                }
            }
            // kernelSpan is the distance from the leftmost to the rightmost column sum in a
            // window, so a 5-wide kernel gives 4.
            int lastColumn = source.Left + source.Width - 1;
            int lastRow = (source.Top + source.Height) - 1;
            int kernelSpan = kern.Width - 1;
            source.FillRows();
            for (row = source.Top; row <= lastRow; row++)
            {
                source.AdvanceRow(row);
                // InitTypeBuffer copies the references held in RowBuffers at this moment, so it is
                // called again after every AdvanceRow and before any column sums are read.
                iter.InitTypeBuffer();
                for (channel = source.FirstChannel; channel <= source.LastChannel; channel++)
                {
                    int sum = 0;
                    // After this call, sums[x] holds the vertical sum over the kernel rows for
                    // column x of this channel, for x from Left to Left+Width+kw-2.
                    iter.AccumulateColumn(channel);
                    int index = (row * source.RowLength) + channel + (source.Left * source.ChannelCount);
                    // The first output pixel's window covers sums[Left] to sums[Left+kw-1]; the
                    // division truncates, so 3x3 column sums of 30, 60 and 90 give 180 / 9 = 20.
                    for (column = 0; column < kern.Width; column++)
                    {
                        sum += iter.sums[column + source.Left];
                    }
                    iter.SetValue(index, sum / srcVal);
                    column = source.Left + 1;
                    // Each step adds the column sum entering on the right and drops the one
                    // leaving on the left. Continuing the example, if the next column sum is 120,
                    // the sum becomes 180 + 120 - 30 = 270 and the pixel becomes 30.
                    while (column <= lastColumn)
                    {
                        sum += (iter.sums[column + kernelSpan] - iter.sums[column - 1]);
                        iter.SetValue(index += source.ChannelCount, sum / srcVal);
                        column++;
                    }
                }
            }
            return arrayDib;
        }

        /// <summary>
        /// A partial selection sort that runs only half+1 passes. Pass i moves the smallest of the
        /// remaining values to index i, so afterwards values[length &gt;&gt; 1] holds the median
        /// and the entries above it are left unordered. For [5, 1, 4, 2, 3], half is 2 and the
        /// passes place 1, 2 and 3, leaving 3 at index 2; an even length gives the upper of the two
        /// middle values.
        /// </summary>
        private static void SortToMedian(int[] values)
        {
            int length = values.Length;
            int half = length >> 1;
            for (int i = 0; i <= half; i++)
            {
                int smallest = values[i];
                int index = i;
                for (int j = i + 1; j < length; j++)
                {
                    if (values[j] < smallest)
                    {
                        smallest = values[j];
                        index = j;
                    }
                }
                values[index] = values[i];
                values[i] = smallest;
            }
        }

        /// <summary>
        /// Replaces each sample in rect with the median of a width-by-height window for the
        /// channels the source selects. Window sides larger than the image are reduced the same way
        /// as in ApplyMeanFilter. The window is read from the row buffers by element offset, so the
        /// row accessor, chosen by color space and bit depth, decides how samples are read and
        /// stored.
        /// </summary>
        public static ImGearDIB ApplyMedianFilter(ImGearDIB dib, int width, int height, int greyscaleStart, int ord, IImGearRectangle rect)
        {
            ArrayDIB arrayDib = (ArrayDIB)dib;
            int kernelWidth;
            int kernelHeight;
            int row;
            int channel;
            if (width > arrayDib.Width)
            {
                kernelWidth = ((arrayDib.Width / 2) * 2) + 1;
            }
            else
            {
                kernelWidth = width;
            }
            if (height > arrayDib.Height)
            {
                kernelHeight = ((arrayDib.Height / 2) * 2) + 1;
            }
            else
            {
                kernelHeight = height;
            }
            ConvolutionKernel kernel = new ConvolutionKernel(kernelWidth, kernelHeight, 1.0);
            ConvolutionSource source = new ConvolutionSource(arrayDib, kernel, greyscaleStart, ord, rect);
            RowAccessorBase iterResults = null;
            if (arrayDib.ColorSpace.Value == ImGearColorSpaceIDs.CMYK)
            {
                if (arrayDib.BitsPerChannel == 8)
                {
                    iterResults = new CmykByteRowAccessor(source);
                }
            }
            else
            {
                switch (arrayDib.BitsPerChannel)
                {
                    case 8:
                        iterResults = new ByteRowAccessor(source);
                        break;
                    case 16:
                        iterResults = new ShortRowAccessor(source);
                        break;
                    case 32:
                        iterResults = new IntRowAccessor(source);
                        break;
                }
            }
            int lastRow = (source.Top + source.Height) - 1;
            source.FillRows();
            // A 3x3 window gives windowSize 9 and medianIndex 4, the same index SortToMedian
            // leaves the median at.
            int windowSize = kernelWidth * kernelHeight;
            int medianIndex = windowSize >> 1;
            int[] array = new int[windowSize];
            for (row = source.Top; row <= lastRow; row++)
            {
                source.AdvanceRow(row);
                iterResults.InitTypeBuffer();
                for (channel = source.FirstChannel; channel <= source.LastChannel; channel++)
                {
                    // xoffset is the element offset in a row buffer of the window's leftmost
                    // sample for the current output column. It advances one pixel per output
                    // pixel, just as target does in the sample data.
                    int xoffset = (source.Left * source.ChannelCount) + channel;
                    int target = (row * source.RowLength) + xoffset;
                    for (int column = 0; column < source.Width; column++)
                    {
                        // count starts at -1 and is pre-incremented, so each window fills array
                        // from index 0 upward and overwrites the previous pixel's values.
                        int count = -1;
                        for (int j = 0; j < kernel.Height; j++)
                        {
                            int position = xoffset;
                            int end = xoffset + (kernel.Width * source.ChannelCount);
                            while (position < end)
                            {
                                array[++count] = iterResults.GetValue(j, position);
                                position += source.ChannelCount;
                            }
                        }
                        // SortToMedian reorders array in place; only array[medianIndex] is used
                        // afterwards, so the rest of the array need not be sorted.
                        SortToMedian(array);
                        iterResults.SetValue(target, array[medianIndex]);
                        xoffset += source.ChannelCount;
                        target += source.ChannelCount;
                    }
                }
            }
            // dib and arrayDib are the same object, so the caller gets back the DIB it passed in,
            // filtered in place.
            return dib;
        }

        /// <summary>
        /// Applies a separable kernel in two passes for each channel. The vertical pass sums
        /// WeightsY-weighted row buffers into a per-column accumulator, and the horizontal pass
        /// sums WeightsX-weighted accumulator entries. The combined sum is divided by the kernel's
        /// Normalizer squared, and type decides how that value changes the current pixel. Only
        /// ByteAccumulator is used, and it casts the source and row buffers to byte arrays, so
        /// 8-bit sample data is expected.
        /// </summary>
        internal static ImGearDIB ConvolveSeparable(ImGearDIB dib, SeparableKernel kernel, enumConv1DRes type, int strength, int threshold, int greyscaleStart, int bandIndex, IImGearRectangle rect)
        {
            int index;
            int row = 0;
            int kernelRow;
            int channel;
            int column;
            ArrayDIB arrayDib = (ArrayDIB)dib;
            ConvolutionSource source = new ConvolutionSource(arrayDib, kernel, greyscaleStart, bandIndex, rect);
            AccumulatorBase iterResults = new ByteAccumulator(source);
            int lastColumn = source.Left + source.Width - 1;
            int lastRow = (source.Top + source.Height) - 1;
            // The normalizer is squared because both passes apply unnormalized integer weights;
            // the division by scale then truncates toward zero.
            double scale = kernel.Normalizer * kernel.Normalizer;
            source.FillRows();
            // The accumulator has room for every source column plus kw/2 extra columns on each
            // side; with kernel width 5 it is SourceWidth + 4.
            int[] array = new int[source.SourceWidth + (2 * (source.Kernel.Width / 2))];
            for (row = source.Top; row <= lastRow; row++)
            {
                source.AdvanceRow(row);
                for (channel = source.FirstChannel; channel <= source.LastChannel; channel++)
                {
                    int maxValue = source.MaxValues[channel];
                    System.Array.Clear(array, 0, array.Length);
                    // Zero vertical weights are skipped, and the accumulator is cleared per
                    // channel beforehand so each channel starts from 0.
                    for (kernelRow = 0; kernelRow < kernel.Height; kernelRow++)
                    {
                        int weight = kernel.WeightsY[kernelRow];
                        if (weight != 0)
                        {
                            iterResults.FillAccumBuf(array, kernelRow, channel, weight);
                        }
                    }
                    // target addresses the first pixel of rect in this row and channel, and it is
                    // also where the current value is read before it is replaced.
                    int target = (row * source.RowLength) + channel + (source.Left * source.ChannelCount);
                    column = source.Left - 1;
                    while (++column <= lastColumn)
                    {
                        int value = 0;
                        // Output column c sums array[c] to array[c+kw-1], the accumulator entries
                        // that FillAccumBuf wrote from buffer columns starting at c.
                        for (index = 0; index < kernel.Width; index++)
                        {
                            value += array[column + index] * kernel.WeightsX[index];
                        }
                        value = (int)(value / scale);
                        bool flag = true;
                        int current = iterResults.GetValue(target);
                        // The mode decides the written value. RAW writes the smoothed value.
                        // EDGE_ENHANCE and EDGE_MAP scale the gap between the current and smoothed
                        // values by strength percent and change the pixel only when that gap
                        // reaches threshold.
                        switch (type)
                        {
                            // RAW relies on the shared clamp below to bring the smoothed value
                            // into 0..maxValue.
                            case enumConv1DRes.RAW:
                                if (value < 0)
                                {
                                    current = 0;
                                }
                                else if (value > maxValue)
                                {
                                    value = (byte)maxValue;
                                }
                                break;

                            // For example, current 120, smoothed 100, strength 150 and threshold 5
                            // give (20 * 150) / 100 = 30, which is written as 120 + 30 - 5 = 145.
                            // A scaled gap between -5 and 5 leaves the pixel untouched.
                            case enumConv1DRes.EDGE_ENHANCE:
                                value = ((current - value) * strength) / 100;
                                if (value >= threshold)
                                {
                                    value = (current + value) - threshold;
                                }
                                else if (value <= -threshold)
                                {
                                    value = (current + value) + threshold;
                                }
                                else
                                {
                                    flag = false;
                                }
                                break;

                            // Both signs of the gap raise the pixel here. For example, current 80,
                            // smoothed 100, strength 100 and threshold 5 give -20, which is
                            // written as 80 + 20 - 5 = 95.
                            case enumConv1DRes.EDGE_MAP:
                                value = ((current - value) * strength) / 100;
                                if (value >= threshold)
                                {
                                    value = (current + value) - threshold;
                                }
                                else if (value <= -threshold)
                                {
                                    value = (current - value) - threshold;
                                }
                                else
                                {
                                    flag = false;
                                }
                                break;
                        }
                        // When flag is false, the pixel is not written at all, so gaps smaller
                        // than threshold keep the original sample.
                        if (flag)
                        {
                            // Every written result is clamped to 0..maxValue before it is stored
                            // as a byte.
                            if (value > maxValue)
                            {
                                iterResults.SetValue(target, maxValue);
                            }
                            else if (value < 0)
                            {
                                iterResults.SetValue(target, 0);
                            }
                            else
                            {
                                iterResults.SetValue(target, value);
                            }
                        }
                        target += source.ChannelCount;
                    }
                }
            }
            return arrayDib;
        }

        /// <summary>
        /// Builds a Gaussian kernel from sigma and sharpens within rect by the EDGE_ENHANCE rule;
        /// strength is a percentage and threshold is the smallest scaled difference that changes a
        /// pixel.
        /// </summary>
        public static ImGearDIB ApplyEdgeEnhance1D(ImGearDIB dib, double sigma, int strength, int threshold, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            SeparableKernel kern = new GaussianKernel(sigma);
            return ConvolveSeparable(dib, kern, enumConv1DRes.EDGE_ENHANCE, strength, threshold, greyscaleStart, compIndex, rect);
        }

        /// <summary>
        /// Smooths within rect with a Gaussian of osigma. RAW mode writes the smoothed value, so
        /// the strength and threshold arguments have no effect on the result.
        /// </summary>
        public static ImGearDIB ApplySmooth1D(ImGearDIB dib, double osigma, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            SeparableKernel kern = new GaussianKernel(osigma);
            return ConvolveSeparable(dib, kern, enumConv1DRes.RAW, 1, 0, greyscaleStart, compIndex, rect);
        }

        /// <summary>
        /// Low-pass smoothing is done entirely by GrayscaleSmoother, using size and rect.
        /// </summary>
        internal static ImGearDIB ApplyLowPass(ImGearDIB dib, int size, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            return GrayscaleSmoother.SmoothGrayscale(dib, size, rect);
        }

        /// <summary>
        /// Each edge detection method maps to one ImageFilters call with fixed tuning values. A
        /// method not listed leaves the DIB unchanged, and the same DIB is returned in every case.
        /// </summary>
        internal static ImGearDIB ApplyEdgeDetection(ImGearDIB dib, ImGearEdgeDetectionMethods method, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            switch (method)
            {
                case ImGearEdgeDetectionMethods.MAXGRADIENT:
                    ImageFilters.ApplyEdgeThinning(dib, 0.45f, 3, 4, 5, rect);
                    break;

                case ImGearEdgeDetectionMethods.ZEROXC_DERIV2ND:
                    ImageFilters.ApplyGradientSmoothing(dib, 0.45f, 3, 4, 10, rect);
                    break;

                case ImGearEdgeDetectionMethods.DIFF_RECURSIVE:
                    ImageFilters.ApplyDirectionalMask(dib, 0.3f, 0.3f, 12, 15, 10, 5, rect);
                    break;
            }
            return dib;
        }

        /// <summary>
        /// Hands the window size, the two scale values and rect to LocalContrastFilter and returns
        /// its result.
        /// </summary>
        internal static ImGearDIB ApplyScaleFilter(ImGearDIB dib, int width, int height, double scale, double os, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            return LocalContrastFilter.ApplyLocalContrastStretch(dib, width, height, scale, os, rect);
        }

        internal static ImGearDIB ApplyAdaptiveFilter(ImGearDIB dib, double first, double second, int greyscaleStart, int ro, IImGearRectangle rect)
        {
            return AdaptiveFilters.a(dib, first, second, rect);
        }

        internal static ImGearDIB ApplyNoiseFilter(ImGearDIB dib, bool option, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            return AdaptiveFilters.a(dib, option, rect);
        }

        internal static void GetStatistics(ImGearDIB dib, out double first, out double second, out double third, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            AdaptiveFilters.a(dib, out first, out second, out third, rect);
        }

        /// <summary>
        /// Overwrites the pixels in the resolved rectangle with an edge response. The Laplacian,
        /// directional and LOG methods build a kernel and call ConvolveKernel with RAW clamping and
        /// added set to false, so negative responses become 0. Roberts, Prewitt and Sobel are
        /// computed by EdgeMapFilter, and any other method leaves the DIB unchanged.
        /// </summary>
        internal static ImGearDIB ApplyEdgeMap(ImGearDIB dib, ImGearEdgeMapMethods method, int greyscaleStart, int compIndex, IImGearRectangle rect)
        {
            // The rectangle is resolved once against dib, so every branch below filters the same
            // area.
            ImGearRectangle rectangle = RectangleHelper.ResolveRectangle(dib, rect);
            switch (method)
            {
                case ImGearEdgeMapMethods.LAPLACIAN:
                    LaplacianOfGaussianKernel laplacian = new LaplacianOfGaussianKernel(5, 5, 1.0, dib);
                    ConvolveKernel(dib, laplacian.Weights, laplacian.Normalizer, ImGearConvolutionResults.RAW, false, greyscaleStart, compIndex, rectangle);
                    break;

                case ImGearEdgeMapMethods.VERTICAL:
                case ImGearEdgeMapMethods.HORIZONTAL:
                case ImGearEdgeMapMethods.DIAG_POS_45:
                case ImGearEdgeMapMethods.DIAG_NEG_45:
                    EdgeMapKernel edgeKernel = new EdgeMapKernel(3, 3, dib, method);
                    ConvolveKernel(dib, edgeKernel.Weights, edgeKernel.Normalizer, ImGearConvolutionResults.RAW, false, greyscaleStart, compIndex, rectangle);
                    break;

                case ImGearEdgeMapMethods.LOG:
                    ZeroMeanGaussianKernel gaussian = new ZeroMeanGaussianKernel(5, 5, 1.0, dib);
                    ConvolveKernel(dib, ((MatrixKernel)gaussian).Weights, gaussian.Normalizer, ImGearConvolutionResults.RAW, false, greyscaleStart, compIndex, rectangle);
                    break;

                case ImGearEdgeMapMethods.ROBERTS:
                case ImGearEdgeMapMethods.PREWITT:
                case ImGearEdgeMapMethods.SOBEL:
                    EdgeMapFilter.ComputeEdgeMap(dib, method, greyscaleStart, compIndex, rectangle);
                    break;
            }
            return dib;
        }

        /// <summary>
        /// Shared driver for morphology. ApplyKernelToRow walks the non-zero entries of the
        /// structuring element and calls the virtual Convolve for each one, and the subclasses
        /// combine samples into their own result buffer and write it out in SetRaster. Per row, the
        /// order is InitResults, then the Convolve calls, then SetRaster.
        /// </summary>
        internal class ConvolutionBase
        {
            protected ConvolutionSource context;
            /// <summary>
            /// Bytes per sample, rounded up from the bit depth: 1 bit and 8 bits both give 1, 16
            /// bits gives 2 and 32 bits gives 4.
            /// </summary>
            protected int bytesPerPixel;
            public int ChannelBytes;
            /// <summary>
            /// Element offset of the row last written, set by SetRaster as raster * RowLength.
            /// </summary>
            public int CurrentRowOffset;

            /// <summary>
            /// context is assigned before InitResultBuffer is called because the overriding
            /// subclasses size their buffers from it. Those overrides run before the subclass
            /// constructor bodies.
            /// </summary>
            public ConvolutionBase(ConvolutionSource Opt, ImGearDIB srcDib)
            {
                this.context = Opt;
                this.bytesPerPixel = (srcDib.BitsPerChannel + 7) / 8;
                this.ChannelBytes = this.bytesPerPixel;
                this.CurrentRowOffset = 0;
                this.InitResultBuffer();
            }

            /// <summary>
            /// Resets the result buffer and then folds in one source row buffer for each kernel row
            /// i. Within that row, each kernel column with a non-zero weight is combined, and its
            /// sample offset steps one pixel per kernel column. The argument y is not read; the
            /// caller picks the row through AdvanceRow before this call.
            /// </summary>
            public void ApplyKernelToRow(int y)
            {
                int column;
                MatrixKernel kernel = (MatrixKernel)this.context.Kernel;
                this.InitResults();
                for (int i = 0; i < kernel.Height; i++)
                {
                    // The offset restarts at the Left pixel for every kernel row, so kernel column
                    // c always reads source columns shifted right by c pixels.
                    int srcoffset = this.context.Left * this.context.ChannelCount;
                    column = 0;
                    while (column < kernel.Width)
                    {
                        int kernitem = kernel.Weights[i, column];
                        if (kernitem != 0)
                        {
                            this.Convolve(i, srcoffset, kernitem);
                        }
                        column++;
                        srcoffset += this.context.ChannelCount;
                    }
                }
            }

            /// <summary>
            /// Combines one structuring element entry, kernel row y at element offset srcoffset
            /// with weight kernitem, into the result buffer; the base class does nothing.
            /// </summary>
            public virtual void Convolve(int y, int srcoffset, int kernitem)
            {
            }

            /// <summary>
            /// Called once from the constructor to allocate the result buffer; the default
            /// allocates nothing.
            /// </summary>
            public virtual void InitResultBuffer()
            {
            }

            /// <summary>
            /// Called at the start of each row to reset the result buffer to the operation's
            /// starting value.
            /// </summary>
            public virtual void InitResults()
            {
            }

            /// <summary>
            /// Writes the finished result row back to the image; the default writes nothing.
            /// </summary>
            public virtual void SetRaster(int raster)
            {
            }
        }

        /// <summary>
        /// Binary dilation. A result pixel becomes 1 when any covered source pixel under a non-zero
        /// element is non-zero, so results start at 0 and are combined with OR.
        /// </summary>
        internal class BinaryDilation : ConvolutionBase
        {
            private byte[] results;

            public BinaryDilation(ConvolutionSource Opt, ImGearDIB srcDib) : base(Opt, srcDib)
            {
            }

            public override void Convolve(int y, int srcoffset, int kernitem)
            {
                int position = this.context.Left;
                int end = position + this.context.Width;
                // Row buffers are byte arrays here, so element offsets are scaled by ChannelBytes
                // to reach byte positions, and the scan steps one whole pixel per column.
                int step = this.context.ChannelCount * this.ChannelBytes;
                int index = srcoffset * this.ChannelBytes;
                byte[] buffer = (byte[])this.context.RowBuffers[y];
                if (kernitem != 0)
                {
                    while (position < end)
                    {
                        // results is indexed by absolute column (position), not by element offset.
                        this.results[position] = (byte)((this.results[position] != 0) || (buffer[index] != 0) ? 1 : 0);
                        index += step;
                        position++;
                    }
                }
            }

            public override void InitResultBuffer()
            {
                this.results = new byte[this.context.SourceWidth * this.context.ChannelCount];
            }

            /// <summary>
            /// 0 is the starting value for OR, so a pixel stays 0 unless some covered pixel is set.
            /// </summary>
            public override void InitResults()
            {
                for (int i = 0; i < this.results.Length; i++)
                {
                    this.results[i] = 0;
                }
            }

            /// <summary>
            /// Wraps the result bytes as a one-row pixel array SourceWidth wide with ChannelCount
            /// channels and hands it to the bit source at column Left of the given row.
            /// </summary>
            public override void SetRaster(int raster)
            {
                this.CurrentRowOffset = raster * this.context.RowLength;
                ImGearPixelArray args = new ImGearPixelArray(this.context.SourceWidth, this.context.ChannelCount, 1, this.results);
                this.context.BitSource.UpdateRowFrom(this.context.Left, raster, args);
            }
        }

        /// <summary>
        /// Binary erosion. A result pixel stays 1 only when every covered source pixel under the
        /// structuring element is non-zero, so results start at 1 and are combined with AND.
        /// </summary>
        internal class BinaryErosion : ConvolutionBase
        {
            private byte[] results;

            public BinaryErosion(ConvolutionSource Opt, ImGearDIB srcDib) : base(Opt, srcDib)
            {
            }

            public override void Convolve(int y, int srcoffset, int kernitem)
            {
                int position = this.context.Left;
                int end = position + this.context.Width;
                int step = this.context.ChannelCount * this.ChannelBytes;
                int index = srcoffset * this.ChannelBytes;
                byte[] buffer = (byte[])this.context.RowBuffers[y];
                if (kernitem != 0)
                {
                    while (position < end)
                    {
                        // One zero sample anywhere in the window clears the pixel for the rest of
                        // the row's passes.
                        this.results[position] = (byte)((this.results[position] != 0) && (buffer[index] != 0) ? 1 : 0);
                        index += step;
                        position++;
                    }
                }
                else
                {
                    while (position < end)
                    {
                        this.results[position++] = 0;
                        index += step;
                    }
                }
            }

            public override void InitResultBuffer()
            {
                this.results = new byte[this.context.SourceWidth * this.context.ChannelCount];
            }

            /// <summary>
            /// 1 is the starting value for AND, so a pixel keeps 1 only if no covered sample is 0.
            /// </summary>
            public override void InitResults()
            {
                for (int i = 0; i < this.results.Length; i++)
                {
                    this.results[i] = 1;
                }
            }

            public override void SetRaster(int raster)
            {
                this.CurrentRowOffset = raster * this.context.RowLength;
                ImGearPixelArray args = new ImGearPixelArray(this.context.SourceWidth, this.context.ChannelCount, 1, this.results);
                this.context.BitSource.UpdateRowFrom(this.context.Left, raster, args);
            }
        }

        /// <summary>
        /// Grayscale dilation. Each output pixel becomes the largest covered sample plus its
        /// structuring element weight, clamped to the sample type's range when written.
        /// </summary>
        internal class GrayDilation : ConvolutionBase
        {
            private int[] results;

            public GrayDilation(ConvolutionSource Opt, ImGearDIB srcDib) : base(Opt, srcDib)
            {
            }

            public override void Convolve(int y, int srcoffset, int kernitem)
            {
                this.AccumulateMax(y, srcoffset, kernitem);
            }

            /// <summary>
            /// For example, covered samples of 10 and 50 with a weight of 1 give 51. Only the
            /// element offsets passed in are read, and results is indexed by absolute column.
            /// </summary>
            public void AccumulateMax(int y, int srcoffset, int kernitem)
            {
                int position = this.context.Left;
                int end = position + this.context.Width;
                int step = this.context.ChannelCount;
                int index = srcoffset;
                switch (this.bytesPerPixel)
                {
                    case 1:
                    {
                        byte[] buffer = (byte[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            int value = buffer[index] + kernitem;
                            if (this.results[position] < value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                    case 2:
                    {
                        short[] shortRow = (short[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            // 16-bit samples are read as unsigned here, so 0xFFFF counts as 65535.
                            int value = (ushort)shortRow[index] + kernitem;
                            if (this.results[position] < value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                    case 4:
                    {
                        int[] intRow = (int[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            int value = intRow[index] + kernitem;
                            if (this.results[position] < value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                }
            }

            public override void InitResultBuffer()
            {
                this.results = new int[this.context.SourceWidth * this.context.ChannelCount];
            }

            /// <summary>
            /// -2147483647 is below any sample plus weight, so the first covered sample always
            /// replaces it.
            /// </summary>
            public override void InitResults()
            {
                for (int i = 0; i < this.results.Length; i++)
                {
                    this.results[i] = -2147483647;
                }
            }

            /// <summary>
            /// Clamps each column's result to the sample type's range and writes it into every
            /// channel of that pixel in the DIB's own data, so all channels of a pixel end up
            /// equal.
            /// </summary>
            public override void SetRaster(int raster)
            {
                this.CurrentRowOffset = raster * this.context.RowLength;
                int index = this.CurrentRowOffset;
                int channels = this.context.ChannelCount;
                switch (this.bytesPerPixel)
                {
                    case 1:
                    {
                        byte[] buffer = (byte[])this.context.SourceData;
                        for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                        {
                            byte value = (byte)((this.results[i] < 0) ? 0 : ((this.results[i] > 0xff) ? 0xff : this.results[i]));
                            for (int j = 0; j < channels; j++)
                            {
                                buffer[index + j] = value;
                            }
                            index += this.context.ChannelCount;
                        }
                        break;
                    }
                    case 2:
                    {
                        short[] numArray = (short[])this.context.SourceData;
                        if (this.context.IsSigned)
                        {
                            for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                            {
                                short value = (short)((this.results[i] < -32768) ? -32768 : ((this.results[i] > 0x7fff) ? 0x7fff : this.results[i]));
                                for (int j = 0; j < channels; j++)
                                {
                                    numArray[index + j] = value;
                                }
                                index += this.context.ChannelCount;
                            }
                        }
                        else
                        {
                            for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                            {
                                // Unsigned values are clamped to 0..65535 and stored as short bit
                                // patterns; 65535 is stored as -1 and reads back as 65535 through
                                // a ushort cast.
                                short value = (short)((this.results[i] < 0) ? 0 : ((this.results[i] > 0xffff) ? 0xffff : this.results[i]));
                                for (int j = 0; j < channels; j++)
                                {
                                    numArray[index + j] = value;
                                }
                                index += this.context.ChannelCount;
                            }
                        }
                        break;
                    }
                    case 4:
                    {
                        int[] numArray2 = (int[])this.context.SourceData;
                        for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                        {
                            int value = (int)((this.results[i] < -2147483648L) ? -2147483648L : ((this.results[i] > 0x7fffffffL) ? 0x7fffffffL : ((int)this.results[i])));
                            for (int j = 0; j < channels; j++)
                            {
                                numArray2[index + j] = value;
                            }
                            index += this.context.ChannelCount;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Grayscale erosion. Each output pixel becomes the smallest covered sample minus its
        /// structuring element weight, clamped to the sample type's range when written.
        /// </summary>
        internal class GrayErosion : ConvolutionBase
        {
            private int[] results;

            public GrayErosion(ConvolutionSource Opt, ImGearDIB srcDib) : base(Opt, srcDib)
            {
            }

            public override void Convolve(int y, int srcoffset, int kernitem)
            {
                this.AccumulateMin(y, srcoffset, kernitem);
            }

            /// <summary>
            /// For example, covered samples of 10 and 50 with a weight of 1 give 9, and an 8-bit
            /// result of -1 is later clamped to 0.
            /// </summary>
            public void AccumulateMin(int y, int srcoffset, int kernitem)
            {
                int position = this.context.Left;
                int end = position + this.context.Width;
                int step = this.context.ChannelCount;
                int index = srcoffset;
                switch (this.bytesPerPixel)
                {
                    case 1:
                    {
                        byte[] buffer = (byte[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            int value = buffer[index] - kernitem;
                            if (this.results[position] > value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                    case 2:
                    {
                        short[] shortRow = (short[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            int value = (ushort)shortRow[index] - kernitem;
                            if (this.results[position] > value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                    case 4:
                    {
                        int[] intRow = (int[])this.context.RowBuffers[y];
                        while (position < end)
                        {
                            int value = intRow[index] - kernitem;
                            if (this.results[position] > value)
                            {
                                this.results[position] = value;
                            }
                            index += step;
                            position++;
                        }
                        break;
                    }
                }
            }

            public override void InitResultBuffer()
            {
                this.results = new int[this.context.SourceWidth * this.context.ChannelCount];
            }

            /// <summary>
            /// int.MaxValue is above any sample minus weight, so the first covered sample always
            /// replaces it.
            /// </summary>
            public override void InitResults()
            {
                for (int i = 0; i < this.results.Length; i++)
                {
                    this.results[i] = 0x7fffffff;
                }
            }

            /// <summary>
            /// Uses the same clamping and channel replication as GrayDilation.SetRaster, applied to
            /// the minima.
            /// </summary>
            public override void SetRaster(int raster)
            {
                this.CurrentRowOffset = raster * this.context.RowLength;
                int index = this.CurrentRowOffset;
                int channels = this.context.ChannelCount;
                switch (this.bytesPerPixel)
                {
                    case 1:
                    {
                        byte[] buffer = (byte[])this.context.SourceData;
                        for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                        {
                            byte value = (byte)((this.results[i] < 0) ? 0 : ((this.results[i] > 0xff) ? 0xff : this.results[i]));
                            for (int j = 0; j < channels; j++)
                            {
                                buffer[index + j] = value;
                            }
                            index += this.context.ChannelCount;
                        }
                        break;
                    }
                    case 2:
                    {
                        short[] numArray = (short[])this.context.SourceData;
                        if (this.context.IsSigned)
                        {
                            for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                            {
                                short value = (short)((this.results[i] < -32768) ? -32768 : ((this.results[i] > 0x7fff) ? 0x7fff : this.results[i]));
                                for (int j = 0; j < channels; j++)
                                {
                                    numArray[index + j] = value;
                                }
                                index += this.context.ChannelCount;
                            }
                        }
                        else
                        {
                            for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                            {
                                short value = (short)((this.results[i] < 0) ? 0 : ((this.results[i] > 0xffff) ? 0xffff : this.results[i]));
                                for (int j = 0; j < channels; j++)
                                {
                                    numArray[index + j] = value;
                                }
                                index += this.context.ChannelCount;
                            }
                        }
                        break;
                    }
                    case 4:
                    {
                        int[] numArray2 = (int[])this.context.SourceData;
                        for (int i = this.context.Left; i < (this.context.Left + this.context.Width); i++)
                        {
                            int value = (int)((this.results[i] < -2147483648L) ? -2147483648L : ((this.results[i] > 0x7fffffffL) ? 0x7fffffffL : ((int)this.results[i])));
                            for (int j = 0; j < channels; j++)
                            {
                                numArray2[index + j] = value;
                            }
                            index += this.context.ChannelCount;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Base for the typed accessors of ApplyMeanFilter. It keeps one vertical sum per column in
        /// sums, reads samples through GetValue by row, column and channel, and stores results
        /// through SetValue at an element offset.
        /// </summary>
        internal class PixelAccessorBase
        {
            protected ConvolutionSource context;
            /// <summary>
            /// sums is indexed by absolute column and refilled for each channel by
            /// AccumulateColumn.
            /// </summary>
            public int[] sums;

            public PixelAccessorBase(ConvolutionSource Opt)
            {
                this.context = Opt;
                // The length leaves room for the extra columns a window needs beyond the source
                // width, kernel width added twice.
                this.sums = new int[this.context.SourceWidth + (this.context.Kernel.Width * 2)];
            }

            /// <summary>
            /// Fills sums from Left to Left+Width+kw-2, one vertical sum over the kernel rows per
            /// column. That is Width+kw-1 entries, so Width 100 with kw 3 gives 102. Running sums
            /// need one entry for every column a window can cover.
            /// </summary>
            public void AccumulateColumn(int Col)
            {
                int last = (this.context.Left + this.context.Width) + (this.context.Kernel.Width - 2);
                for (int i = this.context.Left; i <= last; i++)
                {
                    this.sums[i] = 0;
                    for (int j = 0; j < this.context.Kernel.Height; j++)
                    {
                        this.sums[i] += this.GetValue(j, i, Col);
                    }
                }
            }

            /// <summary>
            /// Subclasses return the sample as an int in the signedness of their type; the base
            /// returns 0.
            /// </summary>
            public virtual int GetValue(int y, int x, int channel)
            {
                return 0;
            }

            public virtual void InitTypeBuffer()
            {
            }

            public int GetSum(int index)
            {
                return this.sums[index];
            }

            public virtual void SetValue(int offset, int Value)
            {
            }
        }

        /// <summary>
        /// Reads 8-bit unsigned samples from the row buffers and writes truncated bytes into the
        /// DIB's sample data.
        /// </summary>
        internal class BytePixelAccessor : PixelAccessorBase
        {
            private byte[][] rows;
            private byte[] target;

            public BytePixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (byte[])this.context.SourceData;
            }

            public override int GetValue(int y, int x, int channel)
            {
                return this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            /// <summary>
            /// Caches the current RowBuffers as typed arrays; it must be called again after each
            /// AdvanceRow.
            /// </summary>
            public override void InitTypeBuffer()
            {
                this.rows = new byte[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (byte[])this.context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = (byte)Value;
            }
        }

        /// <summary>
        /// Treats 8-bit samples as signed while they are stored in byte arrays.
        /// </summary>
        internal class SignedBytePixelAccessor : PixelAccessorBase
        {
            private byte[][] rows;
            private byte[] target;

            public SignedBytePixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (byte[])this.context.SourceData;
            }

            /// <summary>
            /// The byte is reinterpreted as sbyte, so a stored 200 reads as -56.
            /// </summary>
            public override int GetValue(int y, int x, int channel)
            {
                return (sbyte)this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new byte[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (byte[])this.context.RowBuffers[i];
                }
            }

            /// <summary>
            /// Only the low 8 bits are kept, so -56 is stored as 200 and 130 as 130.
            /// </summary>
            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = (byte)(sbyte)Value;
            }
        }

        /// <summary>
        /// Adds no behaviour of its own; CMYK 8-bit data is read and written exactly as by
        /// BytePixelAccessor.
        /// </summary>
        internal class CmykBytePixelAccessor : BytePixelAccessor
        {
            public CmykBytePixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
            }
        }

        /// <summary>
        /// Reads 16-bit samples as unsigned and stores the low 16 bits of each result.
        /// </summary>
        internal class UShortPixelAccessor : PixelAccessorBase
        {
            private short[][] rows;
            private short[] target;

            public UShortPixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (short[])this.context.SourceData;
            }

            public override int GetValue(int y, int x, int channel)
            {
                return (ushort)this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new short[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (short[])this.context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                // 65535 is stored as the short -1, and 70000 keeps only its low 16 bits.
                this.target[offset] = (short)((ushort)Value);
            }
        }

        internal class CmykUShortPixelAccessor : UShortPixelAccessor
        {
            public CmykUShortPixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
            }
        }

        internal class IntPixelAccessor : PixelAccessorBase
        {
            private int[][] rows;
            private int[] target;

            public IntPixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (int[])this.context.SourceData;
            }

            public override int GetValue(int y, int x, int channel)
            {
                return this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new int[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (int[])this.context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = Value;
            }
        }

        internal class CmykIntPixelAccessor : IntPixelAccessor
        {
            public CmykIntPixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
            }
        }

        /// <summary>
        /// Reads 16-bit samples as signed and stores the low 16 bits of each result.
        /// </summary>
        internal class ShortPixelAccessor : PixelAccessorBase
        {
            private short[][] rows;
            private short[] target;

            public ShortPixelAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (short[])this.context.SourceData;
            }

            public override int GetValue(int y, int x, int channel)
            {
                return this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new short[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (short[])this.context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = (short)Value;
            }
        }

        /// <summary>
        /// Reads and writes 32-bit samples the same way IntPixelAccessor does; ApplyMeanFilter uses
        /// it for signed 32-bit data.
        /// </summary>
        internal class IntPixelAccessorAlt : PixelAccessorBase
        {
            private int[][] rows;
            private int[] target;

            public IntPixelAccessorAlt(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (int[])this.context.SourceData;
            }

            public override int GetValue(int y, int x, int channel)
            {
                return this.rows[y][(x * this.context.ChannelCount) + channel];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new int[this.context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (int[])this.context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = Value;
            }
        }

        /// <summary>
        /// Row accessor for ApplyMedianFilter. Unlike PixelAccessorBase, GetValue takes an element
        /// offset already scaled by the channel count, and no sums are kept.
        /// </summary>
        internal class RowAccessorBase
        {
            public ConvolutionSource Context;

            public RowAccessorBase(ConvolutionSource Opt)
            {
                this.Context = Opt;
            }

            /// <summary>
            /// y picks the kernel row buffer, and xoffset is an element index into it.
            /// </summary>
            public virtual int GetValue(int y, int xoffset)
            {
                return 0;
            }

            public virtual void InitTypeBuffer()
            {
            }

            public virtual void SetValue(int offset, int Value)
            {
            }
        }

        /// <summary>
        /// Reads 8-bit unsigned samples and stores results truncated to a byte.
        /// </summary>
        internal class ByteRowAccessor : RowAccessorBase
        {
            private byte[][] rows;
            private byte[] target;

            public ByteRowAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (byte[])this.Context.SourceData;
            }

            public override int GetValue(int y, int xoffset)
            {
                return this.rows[y][xoffset];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new byte[this.Context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (byte[])this.Context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = (byte)Value;
            }
        }

        internal class CmykByteRowAccessor : ByteRowAccessor
        {
            public CmykByteRowAccessor(ConvolutionSource Opt) : base(Opt)
            {
            }
        }

        /// <summary>
        /// Reads 16-bit samples as signed or unsigned according to the source's IsSigned, so the
        /// median orders them in their real sign.
        /// </summary>
        internal class ShortRowAccessor : RowAccessorBase
        {
            private short[][] rows;
            private short[] target;

            public ShortRowAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (short[])this.Context.SourceData;
            }

            public override int GetValue(int y, int xoffset)
            {
                return this.Context.IsSigned ? (int)this.rows[y][xoffset] : (int)(ushort)this.rows[y][xoffset];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new short[this.Context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (short[])this.Context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = (short)Value;
            }
        }

        /// <summary>
        /// Reads and writes 32-bit samples unchanged.
        /// </summary>
        internal class IntRowAccessor : RowAccessorBase
        {
            private int[][] rows;
            private int[] target;

            public IntRowAccessor(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (int[])this.Context.SourceData;
            }

            public override int GetValue(int y, int xoffset)
            {
                return this.rows[y][xoffset];
            }

            public override void InitTypeBuffer()
            {
                this.rows = new int[this.Context.RowBuffers.Length][];
                for (int i = 0; i < this.rows.Length; i++)
                {
                    this.rows[i] = (int[])this.Context.RowBuffers[i];
                }
            }

            public override void SetValue(int offset, int Value)
            {
                this.target[offset] = Value;
            }
        }

        /// <summary>
        /// Accumulator used by ConvolveSeparable. FillAccumBuf adds one weighted row buffer to the
        /// column accumulator, while GetValue and SetValue read and write single elements of the
        /// DIB's data.
        /// </summary>
        internal class AccumulatorBase
        {
            public ConvolutionSource Context;

            public AccumulatorBase(ConvolutionSource Opt)
            {
                this.Context = Opt;
            }

            /// <summary>
            /// Adds kernvalue times each sample of row buffer y and the given channel to accumbuf,
            /// one entry per column starting at Left.
            /// </summary>
            public virtual void FillAccumBuf(int[] accumbuf, int y, int channel, int kernvalue)
            {
            }

            public virtual int GetValue(int offset)
            {
                return 0;
            }

            public virtual void SetValue(int offset, int Value)
            {
            }
        }

        /// <summary>
        /// Accumulator for 8-bit data; it casts both the DIB's sample data and the row buffers to
        /// byte arrays.
        /// </summary>
        internal class ByteAccumulator : AccumulatorBase
        {
            private byte[] target;

            public ByteAccumulator(ConvolutionSource Opt) : base(Opt)
            {
                this.target = (byte[])Opt.SourceData;
            }

            public override void FillAccumBuf(int[] accumbuf, int y, int channel, int kernvalue)
            {
                byte[] buffer = (byte[])this.Context.RowBuffers[y];
                // last covers every column a horizontal window can reach: Left 0, Width 10 and
                // kernel width 5 give 13, so 14 entries are filled.
                int last = ((this.Context.Left + this.Context.Width) - 1) + (2 * (this.Context.Kernel.Width / 2));
                int source = (this.Context.Left * this.Context.ChannelCount) + channel;
                int index = this.Context.Left - 1;
                while (++index <= last)
                {
                    // Each sample is added without clearing the entry, so calls for all kernel
                    // rows stack up into the vertical weighted sum.
                    accumbuf[index] += buffer[source] * kernvalue;
                    source += this.Context.ChannelCount;
                }
            }

            /// <summary>
            /// offset is an element index into the DIB's sample data, the same index
            /// ConvolveSeparable writes at.
            /// </summary>
            public override int GetValue(int offset)
            {
                return this.target[offset];
            }

            public override void SetValue(int offset, int Value)
            {
                // Only the low 8 bits are kept, so callers clamp to 0..maxValue before calling.
                this.target[offset] = (byte)Value;
            }
        }
    }
}
