/*
 * Resamples a rectangular region of an array-backed image into destination lines by area averaging
 * with fixed-point weights, one destination line per call. The constructor derives horizontal and
 * vertical scale factors (source pixels per destination pixel) from the image and device
 * rectangles. For every clip column it then precomputes the first source column, how many source
 * columns are covered, and each one's weight. ResampleToBuffer picks Resample8Bit, Resample16Bit
 * or Resample32Bit by bytes per channel; each sums the covered source rows into per-sample
 * accumulators, thinning whole rows by aliasQuality, then collapses the covered columns and
 * divides by the total weight. lineWeights, rangeIndex, rangeLength and columnWeightAccessor are
 * instance fields rewritten on each call, so one instance resamples one line at a time.
 * GetColorSpace and GetChannelBitDepths are static and describe how a DIB is rendered.
 */
using System;
using System.Drawing;
using ImageGear.Core;
using App.Metadata;
namespace ColorConversion
{
    //\cond Internal
	
    // Class to perform optimized filtering operations on striped buffers
    internal class ImageResampler
    {
        #region Consts
        /// <summary>
        /// Percentage of whole-weight source rows actually read; also the fallback when the
        /// requested quality is zero or negative.
        /// </summary>
        public const int DefaultAliasQuality = 50; // %
        /// <summary>
        /// Fixed-point unit for weights: a fully covered source pixel weighs 256 and a half-covered
        /// one 128.
        /// </summary>
        public const int FixedPointOne = 256;
        /// <summary>
        /// Bits1, Bits2 and Bits4 are compared against bytes per channel, not bits; Bits8 is the
        /// bits-per-byte multiplier in ComputeRowByteCount.
        /// </summary>
        public const int Bits1 = 1;
        public const int Bits4 = 4;
        public const int Bits2 = 2;
        public const int Bits8 = 8;


        private ArrayDIB sourceDib; // source

        private ImageRenderState renderState; // transforming line calculation engine

        /// <summary>
        /// Weight of one fully covered source pixel; FixedPointOne once the constructor and
        /// ComputeScaleWeights have run.
        /// </summary>
        private uint pixelWeight;

        // Keep the arguments in offset and size form for easier calculations.

        // coords within clip region
        private int clipTop, clipHeight, clipLeft, clipWidth;
        // source and destination sizes
        private int sourceWidth, sourceHeight, destWidth, destHeight;

        private byte[] lineBuffer;
        /// <summary>
        /// Vertical weights for the source lines under the destination line being resampled; every
        /// Resample call rewrites them at its start.
        /// </summary>
        private int[] lineWeights;
        private double verticalScale; // inverse vertical scale factor
        /// <summary>
        /// (int)(verticalScale + 2) is always at least ceil(verticalScale) + 1, which covers a
        /// partial line at each end plus the whole lines between. A scale of 2.5 gives 4.
        /// </summary>
        private int lineWeightCount; //  more vertical entries for scaling factor calcs

        /// <summary>
        /// Flat table with columnWeightCount entries per clip column, holding the horizontal weight
        /// of each source column that destination column covers. When fewer entries are used, a 0
        /// follows the last one.
        /// </summary>
        private int[] columnWeights;
        /// <summary>
        /// Shared by the constructor and the resamplers; each moves or recreates it to point at one
        /// column's block of weights.
        /// </summary>
        private ArrayAccessor columnWeightAccessor;

        private double horizontalScale; // inverse horizontal scale factor
        /// <summary>
        /// horizontalScale * verticalScale * pixelWeight, the summed weight of a fully covered
        /// destination pixel. For 2x2 downscaling that is 1024.
        /// </summary>
        private int totalWeight; // fixed point weight of one destination pixel
        /// <summary>
        /// Half of totalWeight when channel 0 has fewer than 3 bits, otherwise 0; it is added
        /// before the final division.
        /// </summary>
        private int rounding;
        private int columnWeightCount; // more horizontal entries for scaling factor calcs


        // arrays for processing a range of lines at once

        private int[] rangeIndex; //  index to entries in each range of lines
        /// <summary>
        /// Rebuilt per call: which covered source lines are read, and how many lines each one
        /// stands for.
        /// </summary>
        private int[] rangeLength; //  number of lines in each range
        /// <summary>
        /// Clamped by the constructor to the range 1 to 100.
        /// </summary>
        private int aliasQuality;
        #endregion
        /// <summary>
        /// Per clip column: X is the first absolute source column read and Y is how many source
        /// columns that destination column covers.
        /// </summary>
        private ImGearPoint[] columnPositions;


        private ImGearRectangle imageRect;
        private ImGearRectangle deviceRect;
        private ImGearRectangle clipRect;
        /// <summary>
        /// Both maps come from NearestResampler.BuildIndexMap; only columnMap[clipLeft] and
        /// rowMap[clipTop] are read, as a fixed source offset for the clip origin.
        /// </summary>
        private int[] columnMap;
        private int[] rowMap;
        #region Private Member Function
        /// <summary>
        /// Returns the render state's row byte count; the resamplers size their per-sample
        /// accumulator arrays with it.
        /// </summary>
        public int GetPixelCount()
        {
            int retval = renderState.GetRowBytes();
            return retval;
        }
        /// <summary>
        /// Row bytes times 8, divided by bytes per channel: 300 row bytes at 2 bytes per channel
        /// give 300 * 8 / 2 = 1200. Signed and unsigned data give the same numbers. Any
        /// bytes-per-channel value other than 1, 2 or 4 leaves the divisor at 0, and the integer
        /// division throws DivideByZeroException.
        /// </summary>
        public int ComputeRowByteCount()
        {
            int retval = renderState.GetRowBytes();
            int nconverted = 0;
            int channels = 0;
            if (!renderState.IsSigned())
            {
                switch (renderState.GetBytesPerChannel())
                {
                    case Bits1:
                        nconverted = Bits1;
                        channels = Bits8;
                        break;
                    case Bits2:
                        nconverted = Bits2;
                        channels = Bits8;
                        break;
                    case Bits4:
                        nconverted = Bits4;
                        channels = Bits8;
                        break;
                }
            }
            else
            {
                switch (renderState.GetBytesPerChannel())
                {
                    case Bits1:
                        nconverted = Bits1;
                        channels = Bits8;
                        break;
                    case Bits2:
                        nconverted = Bits2;
                        channels = Bits8;
                        break;
                    case Bits4:
                        nconverted = Bits4;
                        channels = Bits8;
                        break;
                    default:
                        break;
                }
            }

            return (retval * channels) / nconverted;
        }
        #endregion
        public ImageRenderState GetContext()
        {
            return renderState;
        }

        /// <summary>
        /// Sets the fixed point weight of one destination pixel.
        /// </summary>
        public void ComputeScaleWeights()
        {

            double scale;
            UInt32 aggregateMask;
            scale = Math.Max(horizontalScale, verticalScale);

            // The constructor multiplies this value into totalWeight right after calling this
            // method, so it has to be set here first.
            pixelWeight = Convert.ToUInt32(FixedPointOne);// One pixel's weight in destination. Be carefull with overflows
            int maxb;
            int shift;
            switch (renderState.GetBytesPerChannel())
            {
                case Bits1:
                    maxb = renderState.GetChannelDepths()[0];
                    shift = (32 - maxb);
                    aggregateMask = (UInt32)((1 << shift) / ((scale) * (scale)) / 2.0);
                    break;
                case Bits2:
                    maxb = renderState.GetChannelDepths()[0];
                    shift = (32 - maxb);
                    aggregateMask = (UInt32)((1 << shift) / ((scale) * (scale)) / 2.0);
                    break;
                default:
                    break;
            }



        }

        /// <summary>
        /// Color space the DIB is rendered in.
        /// </summary>
        /// <param name="dib">Source DIB</param>
        public static ImGearColorSpace GetColorSpace(ImGearDIB dib)
        {
            ImGearColorSpaceIDs colorSpaceId = ImGearColorSpaceIDs.NONE;
            // Run-length DIBs are reported as grayscale whatever their color space says.
            if (dib is RunLengthDib)
            {
                colorSpaceId = ImGearColorSpaceIDs.Grayscale;
            }
            else
            {
                // Only the color class bits are compared. Grayscale with alpha becomes RGB.
                // Indexed data of at most 8 bits with no palette, or with an ascending or
                // descending gray palette, becomes grayscale. Every other class becomes RGB.
                switch (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask)
                {
                    case ImGearColorSpaceIDs.Grayscale:
                        if (dib.ColorSpace.ContainsAlpha)
                            colorSpaceId = ImGearColorSpaceIDs.RGB;
                        else
                            colorSpaceId = ImGearColorSpaceIDs.Grayscale;
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        if (dib.ChannelDepths[0] <= 8 &&
                            (dib.Palette == null || PaletteHelper.IsGrayscaleAscending(dib.Palette) || PaletteHelper.IsGrayscaleDescending(dib.Palette)))
                            colorSpaceId = ImGearColorSpaceIDs.Grayscale;
                        else
                            colorSpaceId = ImGearColorSpaceIDs.RGB;
                        break;
                    default:
                        colorSpaceId = ImGearColorSpaceIDs.RGB;
                        break;
                }
            }
            return new ImGearColorSpace(colorSpaceId);
        }

        /// <summary>
        /// Channel bit depths the DIB is rendered with.
        /// </summary>
        /// <param name="dib">Source DIB</param>
        public static int[] GetChannelBitDepths(ImGearDIB dib)
        {
            int depth = 0;
            int channelCount = 0;
            // Agrees with GetColorSpace case by case: one channel exactly where that method
            // returns grayscale, three where it returns RGB.
            if (dib is RunLengthDib)
            {
                depth = 8;
                channelCount = 1;
            }
            else
            {
                switch (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask)
                {
                    case ImGearColorSpaceIDs.Grayscale:
                        if (dib.ColorSpace.ContainsAlpha)
                            channelCount = 3;
                        else
                            channelCount = 1;
                        // Grayscale keeps depths above 8 bits and widens smaller ones to 8: 12-bit
                        // gray gives {12} and 1-bit gray gives {8}.
                        if (dib.ChannelDepths[0] > 8)
                            depth = dib.ChannelDepths[0];
                        else
                            depth = 8;
                        break;
                    case ImGearColorSpaceIDs.Indexed:
                        // Indexed data is rendered at 8 bits per channel even when indices are
                        // wider than 8 bits; those cases get three channels.
                        depth = 8;
                        if (dib.ChannelDepths[0] <= 8 &&
                            (dib.Palette == null || PaletteHelper.IsGrayscaleAscending(dib.Palette) || PaletteHelper.IsGrayscaleDescending(dib.Palette)))
                            channelCount = 1;
                        else
                            channelCount = 3;
                        break;
                    default:
                        depth = 8;
                        channelCount = 3;
                        break;
                }
            }
            // Every channel gets the same depth, for example {8, 8, 8} for RGB.
            int[] depths = new int[channelCount];
            for (int i = 0; i < depths.Length; i++)
            {
                depths[i] = depth;
            }
            return depths;
        }
        #region Public Functions
        /// <summary>
        /// ImageResampler Constructor
        /// </summary>
        /// <param name="pstdDib"> Source DIB</param>
        /// <param name="pImage"> region of pstdDib to take data from</param>
        /// <param name="pDevice"> region to stretch data to</param>
        /// <param name="pClip"> Entire clip region</param>
        /// <param name="nAliasQuality">antialiasing quality 0-100</param>
        /// <param name="lpRGB_LUT">Color LUT to apply to DIB palette if required (bit depth 8 and 1)</param>
        /// <param name="ColorInfo">Input dib color profile</param>
        public ImageResampler(ImGearDIB pstdDib, ImGearRectangle pImage, ImGearRectangle pDevice, ImGearRectangle pClip, int nAliasQuality,
                   ImGearLUT lpRGB_LUT, ImGearColorProfile ColorInfo)
        {
            // Set again by ComputeScaleWeights before totalWeight is computed.
            pixelWeight = Convert.ToUInt32(FixedPointOne); // rough default

            // Only array-backed DIBs work here; any other ImGearDIB makes this cast throw
            // InvalidCastException.
            sourceDib = (ArrayDIB)pstdDib;

            renderState = new ImageRenderState();
            // All later row reads and format queries, such as width, channel count, bytes per
            // channel and signedness, go through this render state.
            renderState.Initialize(sourceDib, lpRGB_LUT, ColorInfo);
            imageRect = new ImGearRectangle(pImage);
            deviceRect = new ImGearRectangle(pDevice);
            clipRect = new ImGearRectangle(pClip);

            aliasQuality = nAliasQuality;
            // Zero or below falls back to 50 and above 100 is capped, so aliasQuality always ends
            // between 1 and 100.
            if (aliasQuality <= 0) aliasQuality = DefaultAliasQuality;
            if (aliasQuality > 100) aliasQuality = 100;

            columnMap = NearestResampler.BuildIndexMap(pDevice.Width, pImage.Width);
            rowMap = NearestResampler.BuildIndexMap(pDevice.Height, pImage.Height);

            sourceWidth = imageRect.Width;
            sourceHeight = imageRect.Height;
            destWidth = deviceRect.Width;
            destHeight = deviceRect.Height;

            // Source lines per destination line; 300 source rows onto 120 destination rows give
            // 2.5, and values below 1 mean upscaling.
            verticalScale = ((double)sourceHeight / destHeight);



            lineWeightCount = (int)(verticalScale + 1 + 1);

            horizontalScale = ((double)sourceWidth / destWidth);

            ComputeScaleWeights();
            // Depends on pixelWeight, so it has to follow ComputeScaleWeights. A 2x horizontal and
            // 2.5x vertical reduction gives 2 * 2.5 * 256 = 1280.
            totalWeight = (int)(horizontalScale * verticalScale * pixelWeight);
            // For channels of 1 or 2 bits, half the total weight is kept so the final division
            // rounds to nearest.
            if (renderState.GetChannelDepth(0) < 3) rounding = totalWeight / 2; else rounding = 0;

            columnWeightCount = (int)(horizontalScale + 1 + 1);



            int i;
            int allocsize = 0;
            // ComputeRowByteCount throws for unsupported bytes per channel, so construction fails
            // in that case too.
            allocsize = ComputeRowByteCount();
            // alloc buffers with width of destination
            // source intermediate lines

            lineBuffer = new Byte[allocsize];
            lineWeights = new int[lineWeightCount];



            clipHeight = clipRect.Height;
            clipTop = clipRect.Top;
            clipLeft = clipRect.Left;
            clipWidth = clipRect.Width;
            // The resamplers address clip column c at offset columnWeightCount * c in this array.
            columnWeights = new int[columnWeightCount * clipWidth]; // allow for a pixel on both sides
            columnPositions = new ImGearPoint[clipWidth];

            for (int w = 0; w < columnWeights.Length; w++) // bulk reset the full set array
            {
                columnWeights[w] = 0;
            }
            for (i = 0; i < columnPositions.Length; i++)
            {
                columnPositions[i].X = columnPositions[i].Y = 0;
            }

            // set up weights for the set

            columnWeightAccessor = ArrayAccessor.CreateAccessor(columnWeights, 0);

            int first = 0;
            int last = 0;
            int count = 0;
            double fraction = 0;


            // Builds each clip column's block: every entry starts at full weight, then the first
            // and last covered source columns get their partial coverage. With horizontalScale
            // 1.5, column 0 covers source 0 to 1.5 and gets {256, 128}; column 1 covers 1.5 to 3
            // and gets {128, 256}. Both sum to 384 = 1.5 * 256.
            for (i = 0; i < clipWidth; i++)
            {

                first = 0;
                last = 0;
                count = 0;
                fraction = 0;

                // Points the shared accessor at this column's block, so the Set32 indices below
                // are relative to that block.
                columnWeightAccessor.Offset = columnWeightCount * i;



                for (int entry = 0; entry < columnWeightCount; entry++)
                {
                    columnWeightAccessor.Set32(entry, Convert.ToInt32(pixelWeight));
                }


                // do the first entry
                fraction = (i * horizontalScale) - ((int)(i * horizontalScale));
                // Coverage of the first source column is 1 minus the fractional start, or the
                // whole column when the start is an integer.
                if (fraction == 0)
                    fraction = 1;
                else
                    fraction = 1 - fraction;
                columnWeightAccessor.Set32(0, (int)(fraction * (int)pixelWeight));

                // first is the floor of the start. last is the ceiling of the end, where a
                // fractional part of at most 0.00001 counts as an exact integer; last is then
                // capped at sourceWidth.
                first = (int)(i * horizontalScale);
                if ((((i + 1) * horizontalScale) - (int)((i + 1) * horizontalScale)) > .00001)
                    last = (int)((i + 1) * horizontalScale) + 1;
                else
                    last = (int)((i + 1) * horizontalScale);
                if (last > sourceWidth)
                    last = sourceWidth;
                count = last - first;

                if ((((i + 1) * horizontalScale) - (int)((i + 1) * horizontalScale)) > .00001)
                    fraction = ((i + 1) * horizontalScale) - ((int)((i + 1) * horizontalScale));
                else
                    fraction = 1;

                // Weight of the last covered column; when count is 1 this replaces the first-entry
                // weight written above.
                columnWeightAccessor.Set32(count - 1, (int)(fraction * pixelWeight));


                // The absolute first source column: image left edge, plus this column's start,
                // plus the mapped clip origin shared by every column.
                columnPositions[i].X = imageRect.Left + first + columnMap[clipLeft];
                // Y carries the covered-column count, not a coordinate.
                columnPositions[i].Y = count;



                // The 0 after the last used weight marks where this column's entries end.
                if (count < columnWeightCount) columnWeightAccessor.Set32(count, 0);
            }
        }

        /// <summary>
        /// Resamples one destination line into the buffer.
        /// </summary>
        /// <param name="destination"> buffer receiving the line</param>
        /// <param name="x"> not used</param>
        /// <param name="y"> destination line within the clip region</param>
        public void ResampleToBuffer(ImGearArrayRef destination, int x, int y)
        {
            // Dispatches only for unsigned or grayscale data and only for 1, 2 or 4 bytes per
            // channel; every other case leaves destination untouched.
            if (!renderState.IsSigned() || renderState.isGrayscale)
            {
                switch (renderState.GetBytesPerChannel())
                {
                    case Bits1:
                        {
                            this.Resample8Bit(destination, x, y);
                            break;
                        }
                    case Bits2:
                        {
                            this.Resample16Bit(destination, x, y);
                            break;
                        }
                    case Bits4:
                        {
                            this.Resample32Bit(destination, x, y);
                            break;
                        }
                    default:
                        break;
                }
            }
        }
        /// <summary>
        /// Low Level Resampler 1 byte per sample
        /// </summary>
        /// <param name="destination"> buffer receiving the line</param>
        /// <param name="x"> not used</param>
        /// <param name="y"> destination line within the clip region</param>
        public void Resample8Bit(ImGearArrayRef destination, int x, int y)
        {

            ArrayAccessor pPullArray, dest;
            ImGearPoint[] bPositions = columnPositions;
            int[] bWeights = columnWeights;
            int channels = renderState.GetChannelCount();
            int line;

            line = y;

            int adjW = ComputeRowByteCount();
            // true for signed data; only then is the 255 clamp at the end skipped.
            bool hasgap = renderState.IsSigned();
            // Vertical sums for each sample of a source row are built here; only the first
            // channels * width entries are filled.
            UInt64[] results = new UInt64[GetPixelCount()];


            // A line outside the clip height writes nothing to destination.
            if (line >= 0 && line < clipHeight)
            {

                int idx, firstLine, endLine, lineCount;
                double fraction;

                // most lines use that weight...
                for (idx = 0; idx < lineWeightCount; idx++)
                    lineWeights[idx] = (int)pixelWeight;
                // figure out the weights for this line
                fraction = (line * verticalScale) - (int)(line * verticalScale);
                if (fraction == 0)
                    fraction = 1;
                else
                    fraction = 1 - fraction;

                lineWeights[0] = (int)((fraction) * (int)pixelWeight);

                firstLine = (int)(line * verticalScale);
                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    endLine = (int)((line + 1) * verticalScale) + 1;
                else
                    endLine = (int)((line + 1) * verticalScale);

                // Capped so the span never runs past the source height.
                if (endLine > sourceHeight)
                    endLine = sourceHeight;



                lineCount = endLine - firstLine;



                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    fraction = ((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale));
                else
                    fraction = 1;
                // When lineCount is 1, this replaces lineWeights[0] with the end coverage.
                lineWeights[lineCount - 1] = (int)((fraction) * (int)pixelWeight);


                // pick up the source lines
                ArrayResizer.a(results, 0UL);

                // number of samples in one source row
                int rowSamples = channels * renderState.GetWidth();
                int firstPartial = 0;
                int fullLines = lineCount;


                // A partial first line becomes its own range. fullLines counts the whole-weight
                // lines between the partial ends. It drops to -1 when a single line is partial,
                // because both checks then test the same entry.
                if (lineWeights[0] != (int)pixelWeight)
                {
                    firstPartial = 1;
                    fullLines--;
                }
                if (lineWeights[lineCount - 1] != (int)pixelWeight)
                {
                    fullLines--;
                }




                // index to the first entry in the map of source lines
                int entry = 0;
                rangeIndex = new int[lineCount];
                rangeLength = new int[lineCount];
                int sample;

                for (sample = 0; sample < rangeLength.Length; sample++) // set up defaults for each entry
                {
                    rangeLength[sample] = 1;
                }

                int rangeCount = 0;
                // Partial lines are listed first, each with length 1: index 0 for a partial first
                // line, then lineCount - 1 when the last line is also partial.
                if (firstPartial > 0)
                {
                    rangeIndex[entry++] = 0;
                }
                // The sum is below lineCount only when the last line is partial; Math.Max keeps a
                // fullLines of -1 from hiding that. A single partial line is listed only once.
                if ((firstPartial + Math.Max(0, fullLines)) < lineCount)
                {
                    rangeIndex[entry++] = lineCount - 1;

                }
                // Whole-weight lines are thinned by aliasQuality, so every step-th line is read
                // and weighted as step lines. With 10 full lines at quality 30, sampleCount is 3,
                // step 3 and steps 3. Lines firstPartial + 0, 3 and 6 then stand for 3, 3 and 3 +
                // 1 lines.
                if (fullLines > 0)
                {
                    rangeCount = entry; // add these to the end
                    // limit the sampling error
                    int sampleCount;
                    // Rounded to nearest; at quality 100 sampleCount equals fullLines, so step is
                    // 1 and every full line is read.
                    sampleCount = (int)((fullLines * aliasQuality) / 100.0 + .5);
                    if (sampleCount == 0)
                    {
                        sampleCount = 1; // atleast one....
                    }

                    int step;

                    step = (int)(((double)fullLines / (double)sampleCount) + .5);
                    if (step == 0)
                    {
                        step = 1; // atleast one....
                    }

                    int steps;
                    steps = fullLines / step;

                    for (idx = 0; idx < steps; idx++)
                    {
                        rangeIndex[entry + idx] = firstPartial + idx * step;
                        rangeLength[entry + idx] = step;
                    }

                    // Lines left over by the integer division go to the last range, so range
                    // lengths always add up to fullLines.
                    rangeLength[entry + (idx - 1)] += fullLines - steps * step;


                    rangeCount += steps;
                }
                else
                {
                    // With no whole-weight lines every line is read. That only happens with one or
                    // two lines, each already listed as a partial range.
                    rangeCount = lineCount;
                }

                int sourceRow;

                for (idx = 0; idx < rangeCount; idx++)
                {
                    // retrieve this pull quantity
                    sourceRow = imageRect.Top + rowMap[clipTop] + firstLine + rangeIndex[idx];

                    // Rows are offset by the image top and the mapped clip origin; a row past the
                    // image bottom reuses the last row.
                    if (sourceRow >= renderState.image.Height) sourceRow = renderState.image.Height - 1;
                    pPullArray = ArrayAccessor.CreateAccessor(renderState.GetRow(sourceRow));

                    int weight = 0, loop = 0;

                    UInt64 prduct = 0;

                    // A sampled row's weight is its line weight times the number of lines it
                    // stands for, for example 256 * 3 = 768 for a three-line range.
                    weight = lineWeights[rangeIndex[idx]] * rangeLength[idx];
                    loop = rowSamples;
                    // Accumulates every sample of the whole source row, not only the clipped
                    // columns.
                    for (sample = 0; sample < loop; ++sample)
                    {

                        prduct = pPullArray.Get_t(sample, (Byte)0) * (UInt64)weight;

                        results[sample] += prduct;


                    }
                }

                dest = ArrayAccessor.CreateAccessor(destination);
                UInt64[] tempsrc1 = new UInt64[channels];
                UInt64[] srclinesb = tempsrc1;
                UInt64[] tempsrc2 = new UInt64[channels];
                UInt64[] srclinese = tempsrc2;
                ImGearPoint[] positions = bPositions;
                int[] weights = bWeights;
                // Reassigns the shared field; its Offset is moved to each column's block inside
                // the loop.
                columnWeightAccessor = ArrayAccessor.CreateAccessor(weights, 0);



                int column = 0;
                // Per clip column, srclinesb collects the two edge columns scaled by weight /
                // pixelWeight. srclinese collects interior columns unscaled, since full weight
                // over pixelWeight is 1.
                while (column < clipWidth)
                {

                    int offset, start, channel;
                    channel = 0;
                    for (idx = 0; idx < srclinesb.Length; idx++)
                    {
                        srclinesb[idx] = 0;
                        srclinese[idx] = 0;
                    }

                    // At scale 1 each destination column covers exactly one source column, which
                    // is read without horizontal weights.
                    if (horizontalScale == 1)
                    {
                        // no weighting needed
                        offset = 0;
                        start = (positions[column].X + offset) * channels;
                        channel = 0;
                        while (channel < channels)
                        {
                            srclinese[channel] += results[start + channel];
                            channel++;
                        }



                    }
                    else
                    {
                        // figure out how to weight first and last src lines:
                        columnWeightAccessor.Offset = columnWeightCount * column;

                        // b and e are src line weight and exact lines
                        for (offset = 1; offset < positions[column].Y - 1; offset++)
                        {

                            start = (positions[column].X + offset) * channels;
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinese[channel] += results[start + channel];
                                channel++;
                            }
                        }
                        offset = 0;
                        start = (positions[column].X + offset) * channels;

                        channel = 0;
                        while (channel < channels)
                        {
                            srclinesb[channel] += (results[start + channel] * (UInt64)columnWeightAccessor.Get32(offset)) / pixelWeight;
                            channel++;
                        }

                        offset = positions[column].Y - 1;
                        start = (positions[column].X + offset) * channels;
                        channel = 0;
                        while (channel < channels)
                        {
                            srclinesb[channel] += (results[start + channel] * (UInt64)columnWeightAccessor.Get32(offset)) / pixelWeight;
                            channel++;
                        }
                    }

                    // calculate the high quality result
                    channel = 0;
                    UInt64 shift;
                    UInt64 accum;
                    UInt64 result;
                    while (channel < channels)
                    {
                        // Either rounding or shift supplies half of totalWeight, never both, so
                        // the division rounds to nearest. Sums of 204800 over totalWeight 1024
                        // give (204800 + 512) / 1024 = 200.
                        shift = (rounding > 0) ? 0UL : (UInt64)(totalWeight >> 1);
                        accum = (UInt64)srclinesb[channel] + (UInt64)srclinese[channel] + (UInt64)rounding + shift;
                        result = ((UInt64)accum / (UInt64)((long)totalWeight));

                        // The truncated byte is written first and overwritten with 255 when
                        // unsigned data overflows; signed data keeps the truncated low byte.
                        dest.Set8(channel, (byte)result);
                        if (!hasgap && result > 255)
                        {
                            dest.Set8(channel, (byte)255);
                        }
                        channel++;

                    }
                    column++;
                    dest.Offset += channels; // next destination pixel

                }
            }
        }
        /// <summary>
        /// Low Level Resampler 2 bytes per sample
        /// </summary>
        /// <param name="destination"> buffer receiving the line</param>
        /// <param name="x"> not used</param>
        /// <param name="y"> destination line within the clip region</param>
        public void Resample16Bit(ImGearArrayRef destination, int x, int y)
        {

            ArrayAccessor pPullArray, dest;
            ImGearPoint[] bPositions = columnPositions;
            int[] bWeights = columnWeights;
            int channels = renderState.GetChannelCount();
            int column, line;

            line = y;

            int adjW = ComputeRowByteCount();
            bool hasgap = renderState.IsSigned();
            // Same accumulator layout as Resample8Bit; the vertical pass below repeats its
            // weighting and thinning with 16-bit source reads.
            UInt64[] results = new UInt64[GetPixelCount()];


            if (line >= 0 && line < clipHeight)
            {

                int idx, firstLine, endLine, lineCount;
                double fraction;

                // most lines use that weight...
                for (idx = 0; idx < lineWeightCount; idx++)
                    lineWeights[idx] = (int)pixelWeight;
                // figure out the weights for this line
                fraction = (line * verticalScale) - (int)(line * verticalScale);
                if (fraction == 0)
                    fraction = 1;
                else
                    fraction = 1 - fraction;

                lineWeights[0] = (int)((fraction) * (int)pixelWeight);

                firstLine = (int)(line * verticalScale);
                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    endLine = (int)((line + 1) * verticalScale) + 1;
                else
                    endLine = (int)((line + 1) * verticalScale);

                if (endLine > sourceHeight)
                    endLine = sourceHeight;



                lineCount = endLine - firstLine;



                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    fraction = ((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale));
                else
                    fraction = 1;
                lineWeights[lineCount - 1] = (int)((fraction) * (int)pixelWeight);


                // pick up the source lines
                ArrayResizer.a(results, 0UL);

                // number of samples in one source row
                int rowSamples = channels * renderState.GetWidth();
                int firstPartial = 0;
                int fullLines = lineCount;


                if (lineWeights[0] != (int)pixelWeight)
                {
                    firstPartial = 1;
                    fullLines--;
                }
                if (lineWeights[lineCount - 1] != (int)pixelWeight)
                {
                    fullLines--;
                }




                // index to the first entry in the map of source lines
                int entry = 0;
                rangeIndex = new int[lineCount];
                rangeLength = new int[lineCount];
                int sample;

                for (sample = 0; sample < rangeLength.Length; sample++) // set up defaults for each entry
                {
                    rangeLength[sample] = 1;
                }

                int rangeCount = 0;
                if (firstPartial > 0)
                {
                    rangeIndex[entry++] = 0;
                }
                if ((firstPartial + Math.Max(0, fullLines)) < lineCount)
                {
                    rangeIndex[entry++] = lineCount - 1;

                }
                if (fullLines > 0)
                {
                    rangeCount = entry; // add these to the end
                    // limit the sampling error
                    int sampleCount;
                    // Quality 50 over 7 full lines: sampleCount is (int)(3.5 + 0.5) = 4, step is
                    // (int)(1.75 + 0.5) = 2 and steps is 3, giving ranges of 2, 2 and 2 + 1 lines.
                    sampleCount = (int)((fullLines * aliasQuality) / 100.0 + .5);
                    if (sampleCount == 0)
                    {
                        sampleCount = 1; // atleast one....
                    }

                    int step;

                    step = (int)(((double)fullLines / (double)sampleCount) + .5);
                    if (step == 0)
                    {
                        step = 1; // atleast one....
                    }

                    int steps;
                    steps = fullLines / step;

                    for (idx = 0; idx < steps; idx++)
                    {
                        rangeIndex[entry + idx] = firstPartial + idx * step;
                        rangeLength[entry + idx] = step;
                    }

                    rangeLength[entry + (idx - 1)] += fullLines - steps * step;


                    rangeCount += steps;
                }
                else
                {
                    rangeCount = lineCount;
                }

                int sourceRow;

                for (idx = 0; idx < rangeCount; idx++)
                {
                    // retrieve this pull quantity
                    sourceRow = imageRect.Top + rowMap[clipTop] + firstLine + rangeIndex[idx];

                    if (sourceRow >= renderState.image.Height) sourceRow = renderState.image.Height - 1;
                    pPullArray = ArrayAccessor.CreateAccessor(renderState.GetRow(sourceRow));

                    int weight = 0, loop = 0;

                    UInt64 prduct = 0;

                    weight = lineWeights[rangeIndex[idx]] * rangeLength[idx];
                    loop = rowSamples;
                    for (sample = 0; sample < loop; ++sample)
                    {

                        // Each 16-bit sample times its range weight is added into the 64-bit
                        // accumulator.
                        prduct = pPullArray.Get_t(sample, (UInt16)0) * (UInt64)weight;

                        results[sample] += prduct;


                    }
                }

                dest = ArrayAccessor.CreateAccessor(destination);
                UInt64[] tempsrc1 = new UInt64[channels];
                UInt64[] srclinesb = tempsrc1;
                UInt64[] tempsrc2 = new UInt64[channels];
                UInt64[] srclinese = tempsrc2;
                ImGearPoint[] positions = bPositions;
                int[] weights = bWeights;



                int offset, start, channel;

                column = 0;
                while (column < clipWidth)
                {

                    channel = 0;
                    for (idx = 0; idx < srclinesb.Length; idx++)
                    {
                        srclinesb[idx] = 0;
                        srclinese[idx] = 0;
                    }

                    // Unlike Resample8Bit, the weighted branch creates a new accessor per column
                    // at that column's block instead of moving Offset.
                    if (horizontalScale == 1)
                    {
                        // no weighting needed
                        offset = 0;
                        start = (positions[column].X + offset) * channels;
                        channel = 0;
                        while (channel < channels)
                        {
                            srclinese[channel] += results[start + channel];
                            channel++;
                        }



                    }
                    else
                    {
                        // figure out how to weight first and last src lines:
                        columnWeightAccessor = ArrayAccessor.CreateAccessor(weights, columnWeightCount * column);

                        // b and e are src line weight and exact lines
                        for (offset = 1; offset < positions[column].Y - 1; offset++)
                        {

                            start = (positions[column].X + offset) * channels;
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinese[channel] += results[start + channel];
                                channel++;
                            }
                        }
                        offset = 0;
                        start = (positions[column].X + offset) * channels;

                        // With rounding set, the edge sum is multiplied before dividing by
                        // pixelWeight, which keeps the fraction. Otherwise it is divided first,
                        // which keeps the product smaller but drops the remainder. A sum of 256200
                        // at weight 128 gives 128100 multiplied first, but 1000 * 128 = 128000
                        // divided first.
                        if (rounding > 0)
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel] * (UInt64)columnWeightAccessor.Get32(offset)) / pixelWeight;
                                channel++;
                            }
                        }
                        else
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel]) / pixelWeight * (UInt64)(columnWeightAccessor.Get32(offset));
                                channel++;
                            }
                        }

                        offset = positions[column].Y - 1;
                        start = (positions[column].X + offset) * channels;
                        if (rounding > 0)
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel] * (UInt64)columnWeightAccessor.Get32(offset)) / pixelWeight;
                                channel++;
                            }
                        }
                        else
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel]) / pixelWeight * (UInt64)(columnWeightAccessor.Get32(offset));
                                channel++;
                            }
                        }
                    }

                    // calculate the high quality result
                    channel = 0;
                    UInt64 shift;
                    UInt64 accum;
                    UInt64 result;
                    while (channel < channels)
                    {
                        // Half of totalWeight is always added here, plus rounding when that is
                        // set, before dividing.
                        shift = (UInt64)(totalWeight >> 1);
                        accum = (UInt64)srclinesb[channel] + (UInt64)srclinese[channel] + (UInt64)rounding + shift;
                        result = ((UInt64)accum / (UInt64)((long)totalWeight));
                        // Overwritten with 65535 when unsigned data exceeds 16 bits; signed data
                        // keeps the truncated value.
                        dest.Set8(channel, (UInt16)result);
                        if (!hasgap && result > 65535)
                        {
                            dest.Set8(channel, (UInt16)65535);
                        }
                        channel++;

                    }
                    column++;
                    dest.Offset += channels; // next destination pixel
                }
            }
        }
        /// <summary>
        /// Low Level Resampler 4 bytes per sample
        /// </summary>
        /// <param name="destination"> buffer receiving the line</param>
        /// <param name="x"> not used</param>
        /// <param name="y"> destination line within the clip region</param>
        public void Resample32Bit(ImGearArrayRef destination, int x, int y)
        {

            ArrayAccessor pPullArray, dest;
            ImGearPoint[] bPositions = columnPositions;
            int[] bWeights = columnWeights;
            int channels = renderState.GetChannelCount();
            int column, line;

            line = y;

            int adjW = ComputeRowByteCount();
            bool hasgap = renderState.IsSigned();
            // Layout and vertical pass match Resample8Bit, reading unsigned 32-bit samples.
            UInt64[] results = new UInt64[GetPixelCount()];


            if (line >= 0 && line < clipHeight)
            {

                int idx, firstLine, endLine, lineCount;
                double fraction;

                // most lines use that weight...
                for (idx = 0; idx < lineWeightCount; idx++)
                    lineWeights[idx] = (int)pixelWeight;
                // figure out the weights for this line
                fraction = (line * verticalScale) - (int)(line * verticalScale);
                if (fraction == 0)
                    fraction = 1;
                else
                    fraction = 1 - fraction;

                lineWeights[0] = (int)((fraction) * (int)pixelWeight);

                firstLine = (int)(line * verticalScale);
                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    endLine = (int)((line + 1) * verticalScale) + 1;
                else
                    endLine = (int)((line + 1) * verticalScale);

                if (endLine > sourceHeight)
                    endLine = sourceHeight;



                lineCount = endLine - firstLine;



                if (((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale)) > 0)
                    fraction = ((line + 1) * verticalScale) - ((int)((line + 1) * verticalScale));
                else
                    fraction = 1;
                lineWeights[lineCount - 1] = (int)((fraction) * (int)pixelWeight);


                // pick up the source lines
                ArrayResizer.a(results, 0UL);

                // number of samples in one source row
                int rowSamples = channels * renderState.GetWidth();
                int firstPartial = 0;
                int fullLines = lineCount;


                if (lineWeights[0] != (int)pixelWeight)
                {
                    firstPartial = 1;
                    fullLines--;
                }
                if (lineWeights[lineCount - 1] != (int)pixelWeight)
                {
                    fullLines--;
                }




                // index to the first entry in the map of source lines
                int entry = 0;
                rangeIndex = new int[lineCount];
                rangeLength = new int[lineCount];
                int sample;

                for (sample = 0; sample < rangeLength.Length; sample++) // set up defaults for each entry
                {
                    rangeLength[sample] = 1;
                }

                int rangeCount = 0;
                if (firstPartial > 0)
                {
                    rangeIndex[entry++] = 0;
                }
                if ((firstPartial + Math.Max(0, fullLines)) < lineCount)
                {
                    rangeIndex[entry++] = lineCount - 1;

                }
                if (fullLines > 0)
                {
                    rangeCount = entry; // add these to the end
                    // limit the sampling error
                    int sampleCount;
                    // At quality 1 with 40 full lines, 0.4 + 0.5 truncates to 0 and is raised to
                    // 1. So step is 40, and a single row stands for all 40 lines.
                    sampleCount = (int)((fullLines * aliasQuality) / 100.0 + .5);
                    if (sampleCount == 0)
                    {
                        sampleCount = 1; // atleast one....
                    }

                    int step;

                    step = (int)(((double)fullLines / (double)sampleCount) + .5);
                    if (step == 0)
                    {
                        step = 1; // atleast one....
                    }

                    int steps;
                    steps = fullLines / step;

                    for (idx = 0; idx < steps; idx++)
                    {
                        rangeIndex[entry + idx] = firstPartial + idx * step;
                        rangeLength[entry + idx] = step;
                    }

                    rangeLength[entry + (idx - 1)] += fullLines - steps * step;


                    rangeCount += steps;
                }
                else
                {
                    rangeCount = lineCount;
                }

                int sourceRow;

                for (idx = 0; idx < rangeCount; idx++)
                {
                    // retrieve this pull quantity
                    sourceRow = imageRect.Top + rowMap[clipTop] + firstLine + rangeIndex[idx];

                    if (sourceRow >= renderState.image.Height) sourceRow = renderState.image.Height - 1;
                    pPullArray = ArrayAccessor.CreateAccessor(renderState.GetRow(sourceRow));

                    int weight = 0, loop = 0;

                    UInt64 prduct = 0;

                    weight = lineWeights[rangeIndex[idx]] * rangeLength[idx];
                    loop = rowSamples;
                    for (sample = 0; sample < loop; ++sample)
                    {

                        // Each 32-bit sample is widened to 64 bits before being multiplied by the
                        // range weight.
                        prduct = pPullArray.Get_t(sample, 0U) * (UInt64)weight;

                        results[sample] += prduct;
                    }
                }

                dest = ArrayAccessor.CreateAccessor(destination);
                UInt64[] tempsrc1 = new UInt64[channels];
                UInt64[] srclinesb = tempsrc1;
                UInt64[] tempsrc2 = new UInt64[channels];
                UInt64[] srclinese = tempsrc2;
                ImGearPoint[] positions = bPositions;
                int[] weights = bWeights;



                int offset, start, channel;

                column = 0;
                while (column < clipWidth)
                {

                    channel = 0;
                    for (idx = 0; idx < srclinesb.Length; idx++)
                    {
                        srclinesb[idx] = 0;
                        srclinese[idx] = 0;
                    }

                    if (horizontalScale == 1)
                    {
                        // no weighting needed
                        offset = 0;
                        start = (positions[column].X + offset) * channels;
                        channel = 0;
                        while (channel < channels)
                        {
                            srclinese[channel] += results[start + channel];
                            channel++;
                        }



                    }
                    else
                    {
                        // Column weights are read with Get32u here, as unsigned values.
                        columnWeightAccessor = ArrayAccessor.CreateAccessor(weights, columnWeightCount * column);

                        for (offset = 1; offset < positions[column].Y - 1; offset++)
                        {

                            start = (positions[column].X + offset) * channels;
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinese[channel] += results[start + channel];
                                channel++;
                            }
                        }
                        offset = 0;
                        start = (positions[column].X + offset) * channels;
                        // Same multiply-first or divide-first choice as Resample16Bit, decided by
                        // whether rounding is set.
                        if (rounding > 0)
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel] * columnWeightAccessor.Get32u(offset)) / pixelWeight;
                                channel++;
                            }
                        }
                        else
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel]) / pixelWeight * (columnWeightAccessor.Get32u(offset));
                                channel++;
                            }
                        }

                        offset = positions[column].Y - 1;
                        start = (positions[column].X + offset) * channels;
                        if (rounding > 0)
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel] * columnWeightAccessor.Get32u(offset)) / pixelWeight;
                                channel++;
                            }


                        }
                        else
                        {
                            channel = 0;
                            while (channel < channels)
                            {
                                srclinesb[channel] += (results[start + channel]) / pixelWeight * (columnWeightAccessor.Get32u(offset));
                                channel++;
                            }
                        }
                    }


                    // calculate the high quality result
                    channel = 0;
                    UInt64 shift;
                    UInt64 accum;
                    UInt64 result;


                    while (channel < channels)
                    {
                        // Half of totalWeight is always added, as in the 16-bit path.
                        shift = (UInt64)(totalWeight >> 1);
                        accum = (UInt64)srclinesb[channel] + (UInt64)srclinese[channel] + (UInt64)rounding + shift;
                        result = ((UInt64)accum / (UInt64)((long)totalWeight));
                        dest.Set8(channel, (UInt32)result);
                        // The clamp to 4294967295 applies only to unsigned data; signed results
                        // keep the low 32 bits from the cast.
                        if (!hasgap && result > 4294967295)
                        {
                            dest.Set8(channel, (UInt32)4294967295);
                        }
                        channel++;
                    }

                    column++;
                    dest.Offset += channels; // next destination pixel
                }
            }
        }
        #endregion
    }
    //\endcond
}
