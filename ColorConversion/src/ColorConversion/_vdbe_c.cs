/*
 * Turns a single-channel color-filter-array raster into a full RGB or CMYK raster, moves packed
 * channel values in and out of byte, short, int and run-length bilevel rasters, decodes run-length
 * compressed rows, and defines the page objects that own a DIB. Demosaic builds one neighbor table
 * per cell of the filter pattern, averages source samples through it into a new DIB, patches the
 * unwritten border rows and columns, and swaps the result in through the page's internal DIB
 * setter. The pixel accessors share one cursor convention: Attach places the cursor one pixel
 * before the start, so each Read or Write first advances and then transfers.
 * ComponentRunLengthDecoder keeps an unfinished run between calls, so one instance has to decode a
 * plane's rows in order. Pages hold one owning document at a time, which must be cleared before
 * another is assigned.
 */
using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Processing;

namespace ColorConversion
{
    internal sealed class DemosaicFilter
    {
        /// <summary>
        /// Output has the size of rect; each output sample is the truncated mean of the source
        /// samples that the pattern cell's neighborhood lists for that channel.
        /// </summary>
        public static void Demosaic(ImGearRasterPage page, IImGearRectangle rect, ImGearCFAColor[,] colors, int weighting, ScalerBase scaler)
        {
            ImGearDIB source = page.DIB;
            // Source samples are read as a short array below, which is why only one channel of 9
            // to 16 bits is accepted.
            if (source.ChannelCount != 1 || source.ChannelDepths[0] < 9 || source.ChannelDepths[0] > 16)
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB, "Demosaic could not be performed to non-grayscale DIB's.");
            }
            ColorFilterPattern pattern = new ColorFilterPattern(colors);
            // This particular Magenta/Cyan/Yellow/Magenta 2x2 layout is swapped for the built-in
            // GR_BG pattern before the channel count is read, so the color space and depths follow
            // GR_BG.
            if (colors[0, 0] == ImGearCFAColor.Magenta && colors[0, 1] == ImGearCFAColor.Cyan && colors[1, 0] == ImGearCFAColor.Yellow && colors[1, 1] == ImGearCFAColor.Magenta)
            {
                pattern = new ColorFilterPattern(ImGearCFAPattern.GR_BG);
            }
            ImGearColorSpace colorSpace;
            // Three pattern channels give RGB; any other count gives CMYK.
            if (pattern.ChannelCount == 3)
            {
                colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
            }
            else
            {
                colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK);
            }
            // Every output channel keeps the source's single channel depth.
            int[] depths = new int[pattern.ChannelCount];
            for (int channel = 0; channel < pattern.ChannelCount; channel++)
            {
                depths[channel] = source.ChannelDepths[0];
            }
            ImGearDIB result = ImGearDIB.Create(rect.Width, rect.Height, colorSpace, depths, true);
            PatternNeighborhood[,] neighborhoods = new PatternNeighborhood[pattern.Rows, pattern.Columns];
            for (int row = 0; row < pattern.Rows; row++)
            {
                for (int column = 0; column < pattern.Columns; column++)
                {
                    // Neighborhoods are built from the source row length, so their offsets are
                    // flat index deltas added to a source index; the same table serves every pixel
                    // of one pattern phase.
                    neighborhoods[row, column] = new PatternNeighborhood(pattern, row, column, source.GetRaster(1).Offset, weighting);
                }
            }
            ImGearArrayRef sourceRaster = source.GetRaster(1);
            ImGearArrayRef targetRaster = result.GetRaster(1);
            short[] sourceData = (short[])sourceRaster.Content;
            short[] targetData = (short[])targetRaster.Content;
            // Offset serves as the row length in elements for both rasters, so y * stride + x
            // addresses a sample.
            int sourceStride = sourceRaster.Offset;
            int targetStride = targetRaster.Offset;
            int channels = pattern.ChannelCount;
            int columns = pattern.Columns;
            int rows = pattern.Rows;
            int top = rect.Top;
            int bottom = rect.Bottom;
            int left = rect.Left;
            int right = rect.Right;
            // Neighbor offsets reach one pixel past the center, so the outer ring of the source is
            // never processed; these shifts decide where the first processed pixel lands in the
            // output.
            int targetColumnShift = 0;
            int rowShift = top;
            // When rect starts at row 0, processing starts at source row 1 and writes output row
            // 1; output row 0 is filled afterwards by copying. For top > 0, rowShift = top puts
            // source row top into output row 0.
            if (top == 0)
            {
                top = 1;
                rowShift = 0;
            }
            // Same idea for columns: source column 1 goes to output column 1, leaving output
            // column 0 to be copied afterwards.
            if (left == 0)
            {
                left = 1;
                targetColumnShift = 1;
            }
            if (bottom == source.Height - 1)
            {
                bottom = source.Height - 2;
            }
            if (right == source.Width - 1)
            {
                right = source.Width - 2;
            }
            // The pattern cell comes from (y + phaseY) % rows and (x + phaseX) % columns; with
            // rect.Left 0 or 1 the phase is 0, so x = 3 on a two-column pattern picks column 1.
            int phaseX = rect.Left == 1 ? 0 : rect.Left;
            int phaseY = rect.Top == 1 ? 0 : rect.Top;
            for (int y = top; y <= bottom; y++)
            {
                int sourceIndex = sourceStride * y + left;
                // The target index moves on by one sample per channel, since the output is
                // interleaved; the source index moves one sample per pixel.
                int targetIndex = targetStride * (y - rowShift) + targetColumnShift * channels;
                for (int x = left; x <= right; x++, sourceIndex++)
                {
                    int[][] offsets = neighborhoods[(y + phaseY) % rows, (x + phaseX) % columns].NeighborOffsets;
                    for (int channel = 0; channel < channels; channel++)
                    {
                        int sum = 0;
                        int count = offsets[channel].Length;
                        for (int n = 0; n < count; n++)
                        {
                            // The ushort cast keeps samples above 32767 positive, so 16-bit data
                            // averages correctly.
                            sum += (ushort)sourceData[sourceIndex + offsets[channel][n]];
                        }
                        // A five-sample neighborhood with weighting set adds the center three more
                        // times and divides by 8; five samples of 100 and a center of 200 give
                        // (500 + 600) / 8 = 137.
                        if (weighting > 0 && count == 5)
                        {
                            sum += 3 * (ushort)sourceData[sourceIndex];
                            count = 8;
                        }
                        // Integer division truncates, and the sum of at most eight 16-bit values
                        // fits in an int.
                        targetData[targetIndex++] = (short)(sum / count);
                    }
                }
            }
            // For a partial rect at the origin, output row 0 is copied from row 1, then each row's
            // first pixel is copied from its second pixel, filling the unwritten top row and left
            // column.
            if (rect.Left == 0 && rect.Top == 0 && !(rect.Width == source.Width && source.Height == rect.Height))
            {
                for (int i = 0; i < targetStride; i++)
                {
                    targetData[i] = targetData[i + targetStride];
                }
                for (int row = 0; row < result.Height - 1; row++)
                {
                    for (int channel = 0; channel < channels; channel++)
                    {
                        targetData[row * targetStride + channel] = targetData[row * targetStride + channel + channels];
                    }
                }
            }
            else if (rect.Width == source.Width && source.Height == rect.Height)
            {
                // A full-page rect also leaves the last row and last column unwritten, since
                // bottom and right were pulled in; both are copied from their inner neighbors.
                for (int i = 0; i < targetStride; i++)
                {
                    targetData[i] = targetData[i + targetStride];
                    targetData[i + targetStride * (result.Height - 1)] = targetData[i + targetStride * (result.Height - 2)];
                }
                for (int row = 0; row < result.Height - 1; row++)
                {
                    for (int channel = 0; channel < channels; channel++)
                    {
                        targetData[row * targetStride + channel] = targetData[row * targetStride + channel + channels];
                    }
                    // Index of the last pixel's first channel in a row; width 4 with 3 channels
                    // gives 9.
                    int lastPixel = result.Width * channels - channels;
                    for (int channel = 0; channel < channels; channel++)
                    {
                        targetData[row * targetStride + channel + lastPixel] = targetData[row * targetStride + lastPixel + channel - channels];
                    }
                }
            }
            // Only the pixels are replaced; metadata, ROI and other page settings stay as they
            // were.
            page.InternalDIB = result;
        }
    }

    /// <summary>
    /// Base for accessors that translate between a raster's stored channel layout and the
    /// normalized channel layout through a ChannelMapper.
    /// </summary>
    internal abstract class PixelAccessor2 : PixelAccessor
    {
        /// <summary>
        /// Built once from the two channel arrays and used by every Read and Write to convert one
        /// pixel.
        /// </summary>
        protected ChannelMapper converter;

        protected PixelAccessor2(int[] channels, int[] normalizedChannels) : base(channels.Length)
        {
            converter = new ChannelMapper(channels, normalizedChannels);
        }

        /// <summary>
        /// The order of the tests matters: the ArrayResizer.b check is made first, then the
        /// PixelStorage.a check, and only then does the largest channel depth, rounded up to a
        /// chunk, pick the element type of the raster.
        /// </summary>
        public static PixelAccessor Create(int[] channels, int[] normalizedChannels)
        {
            if (ArrayResizer.b(channels, normalizedChannels) == 0)
            {
                return ChannelAccessor2.Create(channels);
            }
            if ((int)PixelStorage.a(channels) == 0)
            {
                return new BilevelPixelAccessor(channels, normalizedChannels);
            }
            // Only the largest depth counts, not the sum, so mixed depths share one element type.
            int chunkBits = BitUtils.RoundUpToChunk(BitUtils.GetMaxOf(channels));
            if (8 == chunkBits)
            {
                return new BytePixelAccessor(channels, normalizedChannels);
            }
            if (16 == chunkBits)
            {
                return new ShortPixelAccessor(channels, normalizedChannels);
            }
            if (32 == chunkBits)
            {
                return new IntPixelAccessor(channels, normalizedChannels);
            }
            // Chunks other than 8, 16 and 32 bits end here; the null return is reached only if
            // ThrowError returns.
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Channel depth exceeded max. supported value.", BitUtils.GetMaxOf(channels));
            return null;
        }
    }

    /// <summary>
    /// Reads and writes interleaved pixels in a byte raster, one channel value per element.
    /// </summary>
    internal class BytePixelAccessor : PixelAccessor2
    {
        private byte[] buffer;
        /// <summary>
        /// Element index of the first pixel, kept so Read(position) can seek from it.
        /// </summary>
        private int start;

        public BytePixelAccessor(int[] channels, int[] normalizedChannels) : base(channels, normalizedChannels)
        {
        }

        public override void Attach(object raster, int offset, int length)
        {
            buffer = (byte[])raster;
            start = offset;
            // One pixel before the start, so the first Read or Write advances onto offset; offset
            // 30 with 3 channels gives 27. The length argument is not used.
            Cursor = start - Pixels.Length;
        }

        /// <summary>
        /// Writes go straight into the attached array, so there is nothing to flush.
        /// </summary>
        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            // The cursor advances before the read, so consecutive calls walk pixel by pixel
            // through the row.
            converter.ForwardBytes(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            // Together with the advance on the next line this lands on start + position *
            // channels, so position is a zero-based pixel index, and later Read calls continue
            // from there.
            Cursor = start + (position - 1) * Pixels.Length;
            converter.ForwardBytes(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        /// <summary>
        /// Stores the shared Pixels array at the next pixel.
        /// </summary>
        public override void Write()
        {
            converter.BackwardBytes(Pixels, buffer, Cursor += Pixels.Length);
        }

        /// <summary>
        /// Takes the values from the caller's array but still steps by Pixels.Length, so pixel must
        /// have as many entries as Pixels.
        /// </summary>
        public override void Write(uint[] pixel)
        {
            converter.BackwardBytes(pixel, buffer, Cursor += Pixels.Length);
        }
    }

    /// <summary>
    /// Same cursor scheme as BytePixelAccessor over a short raster; offsets and the cursor count
    /// shorts, not bytes.
    /// </summary>
    internal class ShortPixelAccessor : PixelAccessor2
    {
        private short[] buffer;
        private int start;

        public ShortPixelAccessor(int[] channels, int[] normalizedChannels) : base(channels, normalizedChannels)
        {
        }

        public override void Attach(object raster, int offset, int length)
        {
            buffer = (short[])raster;
            start = offset;
            // One pixel before offset, measured in shorts.
            Cursor = start - Pixels.Length;
        }

        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            converter.ForwardShorts(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        /// <summary>
        /// Zero-based seek: position 0 reads the pixel at start.
        /// </summary>
        public override uint[] Read(int position)
        {
            Cursor = start + (position - 1) * Pixels.Length;
            converter.ForwardShorts(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        public override void Write()
        {
            converter.BackwardShorts(Pixels, buffer, Cursor += Pixels.Length);
        }

        public override void Write(uint[] pixel)
        {
            converter.BackwardShorts(pixel, buffer, Cursor += Pixels.Length);
        }
    }

    /// <summary>
    /// Same cursor scheme over an int raster, for channels whose rounded depth is 32 bits.
    /// </summary>
    internal class IntPixelAccessor : PixelAccessor2
    {
        private int[] buffer;
        private int start;

        public IntPixelAccessor(int[] channels, int[] normalizedChannels) : base(channels, normalizedChannels)
        {
        }

        /// <summary>
        /// The cursor and offset count ints; the length argument is not used.
        /// </summary>
        public override void Attach(object raster, int offset, int length)
        {
            buffer = (int[])raster;
            start = offset;
            Cursor = start - Pixels.Length;
        }

        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            converter.ForwardInts(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            Cursor = start + (position - 1) * Pixels.Length;
            converter.ForwardInts(buffer, Cursor += Pixels.Length, Pixels);
            return Pixels;
        }

        public override void Write()
        {
            converter.BackwardInts(Pixels, buffer, Cursor += Pixels.Length);
        }

        public override void Write(uint[] pixel)
        {
            converter.BackwardInts(pixel, buffer, Cursor += Pixels.Length);
        }
    }

    /// <summary>
    /// Reads and writes one-bit pixels stored as a list of run end positions instead of samples;
    /// the pixel value is the parity of the current run index.
    /// </summary>
    internal class BilevelPixelAccessor : PixelAccessor2
    {
        /// <summary>
        /// Row used when PixelStorage.b reports true for the attached runs; it is reused by every
        /// Attach.
        /// </summary>
        private int[] emptyRow;
        private int rowLength;
        /// <summary>
        /// Entry 0 holds the index after the last stored run end (set by Flush); entries from 1 on
        /// are increasing pixel positions where the value flips.
        /// </summary>
        private int[] runs;
        /// <summary>
        /// Starts at 1, so the first run has parity 1.
        /// </summary>
        private int runIndex = 1;
        /// <summary>
        /// One-byte buffer the converter reads from and writes into.
        /// </summary>
        private byte[] value = new byte[1];

        public BilevelPixelAccessor(int[] channels, int[] normalizedChannels) : base(channels, normalizedChannels)
        {
            emptyRow = PixelStorage.asw(1);
        }

        public override void Attach(object raster, int offset, int length)
        {
            runs = (int[])raster;
            rowLength = length;
            // In that case entries 1 to 3 of the shared row are set to the row length, so Read
            // stays at run index 1 for the whole row.
            if (PixelStorage.b(runs))
            {
                emptyRow[1] = emptyRow[2] = emptyRow[3] = rowLength;
                runs = emptyRow;
            }
            // Here the cursor counts pixels from the row start, not array elements.
            Cursor = 0;
            runIndex = 1;
            value[0] = (byte)(runIndex & 1);
        }

        /// <summary>
        /// Ends a written row with three run ends equal to the row length and records the next free
        /// index in entry 0; runs ending at 2 and 4 (runIndex 3) yield entries 3 to 5 = rowLength
        /// and entry 0 = 6.
        /// </summary>
        public override void Flush()
        {
            runs[runIndex++] = rowLength;
            runs[runIndex++] = rowLength;
            runs[runIndex++] = rowLength;
            runs[0] = runIndex;
        }

        /// <summary>
        /// Skips every run end at or before the cursor, flipping parity each time, so an empty run
        /// between two equal ends flips twice and changes nothing.
        /// </summary>
        public override uint[] Read()
        {
            while (Cursor >= runs[runIndex])
            {
                value[0] = (byte)(++runIndex & 1);
            }
            converter.ForwardBytes(value, 0, Pixels);
            // Advances after reading, unlike the array accessors, because Attach starts the cursor
            // at 0.
            Cursor++;
            return Pixels;
        }

        /// <summary>
        /// Only the cursor moves; the run index stays, so the run search carries on from the
        /// current run.
        /// </summary>
        public override uint[] Read(int position)
        {
            Cursor = position;
            return Read();
        }

        /// <summary>
        /// A run end is recorded at the cursor whenever the converted byte differs from the current
        /// run's parity; if the converter yields 1,1,0,0,1 starting at run index 1, ends 2 and 4
        /// are stored.
        /// </summary>
        public override void Write()
        {
            converter.BackwardBytes(Pixels, value, 0);
            if (value[0] != (byte)(runIndex & 1))
            {
                runs[runIndex++] = Cursor;
            }
            Cursor++;
        }

        /// <summary>
        /// Same as Write() but converts the caller's pixel; Flush must follow the row so it is
        /// terminated.
        /// </summary>
        public override void Write(uint[] pixel)
        {
            converter.BackwardBytes(pixel, value, 0);
            if (value[0] != (byte)(runIndex & 1))
            {
                runs[runIndex++] = Cursor;
            }
            Cursor++;
        }
    }
}

namespace Codecs
{
    /// <summary>
    /// Decodes one row of header-driven runs: a header whose top bit equals literalFlag is followed
    /// by literal bytes, any other header by one byte that is repeated.
    /// </summary>
    internal abstract class RunLengthDecoder : RowDecoder
    {
        /// <summary>
        /// When set, each header is mapped through the ByteTranslation.a table before its top bit
        /// is tested.
        /// </summary>
        protected bool translate;
        /// <summary>
        /// Stays 0 unless a subclass sets it, so by default headers 0..127 are literal and negative
        /// headers repeat.
        /// </summary>
        protected byte literalFlag;

        /// <summary>
        /// Called once at the start of every row, before any header is read.
        /// </summary>
        public abstract void SetParametersBeforeDecodeRow();

        /// <summary>
        /// Receives the raw header and the bytes consumed since the row began; false ends the row
        /// at once and leaves the rest of the buffer as it was.
        /// </summary>
        public abstract bool ExtraCondition(sbyte CurrentByte, long PosInPackBuffer);

        public abstract int LiteralRunCount(sbyte n);

        public abstract int ReplicateRunCount(sbyte n);

        public RunLengthDecoder()
        {
        }

        public RunLengthDecoder(bool xlat)
        {
            translate = xlat;
        }

        public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int uncompressedLength)
        {
            long start = stream.Position;
            // Runs before the loop so per-row settings are in place for the first header.
            SetParametersBeforeDecodeRow();
            int decoded = 0;
            while (decoded < uncompressedLength)
            {
                sbyte header = (sbyte)stream.ReadByte();
                // ExtraCondition sees the header before translation.
                if (!ExtraCondition(header, stream.Position - start))
                {
                    return;
                }
                if (translate)
                {
                    header = (sbyte)ByteTranslation.a[(byte)header];
                }
                int count;
                if ((header & 128) == literalFlag)
                {
                    count = LiteralRunCount(header);
                    // A run longer than the space left is cut to fit, and unlike
                    // ComponentRunLengthDecoder nothing of the cut part is carried over to the
                    // next row.
                    if (decoded + count > uncompressedLength)
                    {
                        count = uncompressedLength - decoded;
                    }
                    stream.Read(buffer, offset + decoded, count);
                }
                else
                {
                    count = ReplicateRunCount(header);
                    if (decoded + count > uncompressedLength)
                    {
                        count = uncompressedLength - decoded;
                    }
                    // A repeat run costs one data byte in the stream whatever its count.
                    byte repeated = stream.ReadByte();
                    ArrayResizer.a(buffer, offset + decoded, count, repeated);
                }
                // Every count is at least 1 for these headers, so the loop always makes progress.
                decoded += count;
            }
        }
    }

    /// <summary>
    /// Standard byte-run counts, plus a short-sample overload that decodes the row as bytes in a
    /// given byte order.
    /// </summary>
    internal class ByteOrderRunLengthDecoder : RunLengthDecoder
    {
        protected IGByteOrder byteOrder;

        public override bool ExtraCondition(sbyte CurrentByte, long PosInPackBuffer)
        {
            return true;
        }

        /// <summary>
        /// Header -1..-128 repeats 2..129 times; -3 gives 4 copies.
        /// </summary>
        public override int ReplicateRunCount(sbyte n)
        {
            return -n + 1;
        }

        public override void SetParametersBeforeDecodeRow()
        {
        }

        /// <summary>
        /// Header 0..127 copies 1..128 literal bytes.
        /// </summary>
        public override int LiteralRunCount(sbyte n)
        {
            return n + 1;
        }

        /// <summary>
        /// These constructors set translate themselves and leave literalFlag at 0.
        /// </summary>
        public ByteOrderRunLengthDecoder(bool xlat)
        {
            translate = xlat;
        }

        public ByteOrderRunLengthDecoder(bool xlat, IGByteOrder ByteOrder)
        {
            translate = xlat;
            byteOrder = ByteOrder;
        }

        public override void ReadAndDecodeRow(EndianStream stream, short[] buffer, int offset, int uncompressedLength)
        {
            // Each short takes two bytes, so the byte row is twice uncompressedLength long.
            byte[] bytes = ArrayResizer.a(uncompressedLength * 2, buffer, offset, byteOrder);
            ReadAndDecodeRow(stream, bytes, 0, uncompressedLength * 2);
            short[] values = ArrayResizer.a(uncompressedLength, bytes, 0, byteOrder);
            Array.Copy(values, 0, buffer, offset, uncompressedLength);
        }
    }

    /// <summary>
    /// Run-length decoder whose units are componentSize bytes wide and whose runs may cross row
    /// ends; the unfinished part of a run is kept and used at the start of the next call.
    /// </summary>
    internal class ComponentRunLengthDecoder : RowDecoder
    {
        private ImGearFormats format;
        /// <summary>
        /// The unfinished run: its kind, the bytes still owed, and for repeat runs the unit to
        /// repeat.
        /// </summary>
        private Uncomplete_RLE pending;
        /// <summary>
        /// 128 for SGI, otherwise 0; compared with the top bit of each header.
        /// </summary>
        private byte literalFlag;
        /// <summary>
        /// Bytes per run unit; counts from headers are in units and get multiplied by it.
        /// </summary>
        private int componentSize = 1;

        private void ResetPending()
        {
            pending.UncompleteRLEType = UncompleteRLETypes.NoUncomplete;
            pending.UncompleteCount = 0;
            // Sized by componentSize, so this must run after componentSize is set.
            pending.UncompletePacked = new byte[componentSize];
        }

        public ComponentRunLengthDecoder()
        {
            ResetPending();
        }

        /// <summary>
        /// A ComponentSize of 0 is treated as 1.
        /// </summary>
        public ComponentRunLengthDecoder(ImGearFormats format, int ComponentSize)
        {
            this.format = format;
            if (this.format == ImGearFormats.SGI)
            {
                literalFlag = 128;
            }
            // Set before ResetPending so the pending unit buffer has the right size.
            componentSize = ComponentSize == 0 ? 1 : ComponentSize;
            ResetPending();
        }

        public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int uncompressedLength)
        {
            byte[] packed = new byte[componentSize];
            int count;
            // A run left over from the previous row is finished first, up to this row's length;
            // whatever still remains stays pending.
            if (pending.UncompleteRLEType != UncompleteRLETypes.NoUncomplete)
            {
                if (pending.UncompleteCount > uncompressedLength)
                {
                    count = uncompressedLength;
                }
                else
                {
                    count = pending.UncompleteCount;
                }
                pending.UncompleteCount -= count;
                if (pending.UncompleteRLEType == UncompleteRLETypes.ReadUncomressed)
                {
                    stream.Read(buffer, offset, count);
                }
                else if (pending.UncompleteRLEType == UncompleteRLETypes.FillFromPacked)
                {
                    ArrayResizer.a(buffer, offset, count, pending.UncompletePacked);
                }
                // Only once every owed byte is used does the pending state clear.
                if (pending.UncompleteCount == 0)
                {
                    pending.UncompleteRLEType = UncompleteRLETypes.NoUncomplete;
                }
                // Shrinks the row and moves the offset past the bytes just filled, so the loop
                // decodes only the rest.
                uncompressedLength -= count;
                offset += count;
            }
            int decoded = 0;
            while (decoded < uncompressedLength)
            {
                sbyte header = (sbyte)stream.ReadByte();
                if ((header & 128) == literalFlag)
                {
                    count = header + 1;
                    // Header 2 with two-byte units is 3 units, that is 6 bytes.
                    count *= componentSize;
                    if (decoded + count > uncompressedLength)
                    {
                        // A literal run longer than the row is split: this row reads what fits,
                        // and the next call reads the remaining bytes straight from the stream.
                        pending.UncompleteRLEType = UncompleteRLETypes.ReadUncomressed;
                        pending.UncompleteCount = count - (uncompressedLength - decoded);
                        count = uncompressedLength - decoded;
                    }
                    stream.Read(buffer, offset + decoded, count);
                }
                else
                {
                    if (format == ImGearFormats.TGA)
                    {
                        // TGA repeat headers carry count - 1 in the low seven bits; header 0x85
                        // (sbyte -123) gives -123 ^ 128 = -251, so 256 - 250 = 6 units.
                        count = 256 + ((header ^ 128) + 1);
                    }
                    else
                    {
                        // Other formats: header -3 gives 4 units.
                        count = -header + 1;
                    }
                    count *= componentSize;
                    // One unit is read even when the run is cut, so it must be kept for the next
                    // row.
                    packed = stream.ReadBytes(componentSize);
                    if (decoded + count > uncompressedLength)
                    {
                        pending.UncompleteRLEType = UncompleteRLETypes.FillFromPacked;
                        pending.UncompleteCount = count - (uncompressedLength - decoded);
                        count = uncompressedLength - decoded;
                        // The unit is copied into the pending buffer, so the later fill does not
                        // depend on this local array.
                        for (int i = 0; i < componentSize; i++)
                        {
                            pending.UncompletePacked[i] = packed[i];
                        }
                    }
                    ArrayResizer.a(buffer, offset + decoded, count, packed);
                }
                decoded += count;
            }
        }

        /// <summary>
        /// What is left of a run cut off at a row end.
        /// </summary>
        private enum UncompleteRLETypes
        {
            NoUncomplete = 0,
            ReadUncomressed = 1,
            FillFromPacked = 2,
        }

        /// <summary>
        /// State carried between calls for a run split across rows.
        /// </summary>
        private struct Uncomplete_RLE
        {
            public UncompleteRLETypes UncompleteRLEType;
            public int UncompleteCount;
            public byte[] UncompletePacked;
        }
    }
}

namespace ImageGear.Core
{
    /// <summary>
    /// Base page: owns a DIB and its metadata, with at most one owning document.
    /// </summary>
    public abstract class ImGearPage : ICloneable
    {
        /// <summary>
        /// Replaced only through InternalDIB after construction.
        /// </summary>
        private ImGearDIB dib;
        /// <summary>
        /// Set and cleared only through AssignDocument and ClearDocument.
        /// </summary>
        private ImGearDocument document;
        private ImGearMetadataHead metadata;
        public ImGearTransparency Transparency;
        internal object tag;

        public abstract ImGearPage Clone();

        /// <summary>
        /// Defaults to TOP_LEFT; the four-argument constructor overrides it.
        /// </summary>
        public IImGearOrientation Orientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

        /// <summary>
        /// Creates a new DIB from the given shape and channel depths.
        /// </summary>
        protected ImGearPage(int width, int height, ImGearColorSpace colorSpace, int[] channelDepths, bool allocatePixels)
        {
            dib = ImGearDIB.Create(width, height, colorSpace, channelDepths, allocatePixels);
            metadata = new ImGearMetadataHead();
        }

        /// <summary>
        /// The page gets a clone of source, so later changes to source do not reach it.
        /// </summary>
        internal ImGearPage(ImGearDIB source)
        {
            dib = source.Clone();
            metadata = new ImGearMetadataHead();
        }

        /// <summary>
        /// Leaves the DIB null; only metadata is created.
        /// </summary>
        internal ImGearPage()
        {
            metadata = new ImGearMetadataHead();
        }

        /// <summary>
        /// Stores the given DIB, metadata and orientation references as they are.
        /// </summary>
        internal ImGearPage(ImGearDIB dib, ImGearMetadataHead metadata, IImGearOrientation orientation)
        {
            this.dib = dib;
            this.metadata = metadata;
            Orientation = orientation;
        }

        object ICloneable.Clone()
        {
            return Clone();
        }

        public ImGearDIB DIB
        {
            get { return dib; }
        }

        /// <summary>
        /// Lets internal operations such as Demosaic swap in new pixels without rebuilding the
        /// page.
        /// </summary>
        internal ImGearDIB InternalDIB
        {
            set { dib = value; }
        }

        public ImGearMetadataHead Metadata
        {
            get { return metadata; }
        }

        public ImGearDocument Document
        {
            get { return document; }
        }

        /// <summary>
        /// An owned page must be cleared first, or OWNER_ALREADY_ASSIGNED is raised.
        /// </summary>
        internal void AssignDocument(ImGearDocument owner)
        {
            if (document != null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED);
            }
            document = owner;
        }

        /// <summary>
        /// Raises OWNER_NOT_ASSIGNED when the page has no owner.
        /// </summary>
        internal void ClearDocument()
        {
            if (document == null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.OWNER_NOT_ASSIGNED);
            }
            document = null;
        }

        internal virtual bool IsReadable()
        {
            return true;
        }

        internal virtual bool IsWritable()
        {
            return true;
        }

        // The names the page display uses for IsReadable and IsWritable.
        internal bool IsImageArea()
        {
            return IsReadable();
        }

        internal bool HasRasterPages()
        {
            return IsWritable();
        }
    }

    /// <summary>
    /// Raster page that adds an ROI, DICOM display settings and a color profile.
    /// </summary>
    public class ImGearRasterPage : ImGearPage, ICloneable
    {
        private ImGearROI roi;
        private IImGearDICOMDisplaySettings dicomDisplaySettings;
        private ImGearColorProfile colorProfile;
        /// <summary>
        /// Static, so one handler serves every raster page; null means ApplyDicomDisplaySettings
        /// does nothing.
        /// </summary>
        internal static ApplyDicomSettingsDelegate applyDicomSettingsHandler;

        object ICloneable.Clone()
        {
            return Clone();
        }

        /// <summary>
        /// DIB, ROI, metadata and DICOM settings are cloned, while the color profile and
        /// orientation objects are passed on as the same references.
        /// </summary>
        public override ImGearPage Clone()
        {
            ImGearDIB clonedDib = DIB == null ? null : DIB.Clone();
            ImGearROI clonedRoi = ROI == null ? null : ROI.Clone();
            ImGearMetadataHead clonedMetadata = Metadata == null ? null : (ImGearMetadataHead)Metadata.Clone();
            IImGearDICOMDisplaySettings clonedSettings = null;
            if (DICOMDisplaySettings != null)
            {
                clonedSettings = DICOMDisplaySettings.Clone();
                // When the source has a display LUT, the cloned settings are updated with the
                // cloned DIB.
                if (DICOMDisplaySettings.DisplaySummaryLUT != null)
                {
                    clonedSettings.UpdateDisplaySummaryLUT(clonedDib);
                }
            }
            return new ImGearRasterPage(clonedDib, clonedRoi, clonedMetadata, Orientation, clonedSettings, colorProfile);
        }

        internal ImGearRasterPage()
        {
        }

        public ImGearRasterPage(int width, int height, ImGearColorSpace colorSpace, int[] channelDepths, bool allocatePixels)
            : base(width, height, colorSpace, channelDepths, allocatePixels)
        {
        }

        internal ImGearRasterPage(ImGearDIB dib, ImGearROI roi, ImGearMetadataHead metadata, IImGearOrientation orientation, IImGearDICOMDisplaySettings dicomDisplaySettings, ImGearColorProfile colorProfile)
            : base(dib, metadata, orientation)
        {
            this.roi = roi;
            this.dicomDisplaySettings = dicomDisplaySettings;
            this.colorProfile = colorProfile;
        }

        private ImGearRasterPage(ImGearDIB dib) : base(dib)
        {
        }

        public ImGearROI ROI
        {
            get { return roi; }
            set { roi = value; }
        }

        public IImGearDICOMDisplaySettings DICOMDisplaySettings
        {
            get { return dicomDisplaySettings; }
            set { dicomDisplaySettings = value; }
        }

        /// <summary>
        /// Gives the default DICOM display settings of a page; the DICOM format add-on sets it
        /// when its ImGearDICOM class is first used.
        /// </summary>
        public delegate IImGearDICOMDisplaySettings DefaultDisplaySettingsLookup(ImGearRasterPage page);

        public static DefaultDisplaySettingsLookup GetDefaultDisplaySettings;

        public ImGearColorProfile ColorProfile
        {
            get { return colorProfile; }
            set { colorProfile = value; }
        }

        /// <summary>
        /// Null when the page has no DICOM display settings.
        /// </summary>
        internal ImGearLUT LUT
        {
            get
            {
                if (dicomDisplaySettings != null)
                {
                    return dicomDisplaySettings.DisplaySummaryLUT;
                }
                return null;
            }
        }

        // The page display's name for LUT.
        internal ImGearLUT DisplayLUT
        {
            get { return LUT; }
        }

        /// <summary>
        /// Returns null when there is no DIB or when nothing of rect is left after clamping.
        /// </summary>
        public ImGearRasterPage DuplicateRect(ImGearRectangle rect)
        {
            ImGearRasterPage page = null;
            if (DIB != null)
            {
                // Clamps rect to the DIB; Right and Bottom are treated as inclusive, so on a
                // 100-pixel-wide DIB a Right of 120 becomes 99.
                if (rect.Left < 0)
                {
                    rect.Left = 0;
                }
                if (rect.Top < 0)
                {
                    rect.Top = 0;
                }
                if (rect.Right >= DIB.Width)
                {
                    rect.Right = DIB.Width - 1;
                }
                if (rect.Bottom >= DIB.Height)
                {
                    rect.Bottom = DIB.Height - 1;
                }
                if (rect.Width <= 0 || rect.Height <= 0)
                {
                    return page;
                }
                // The copy keeps the source color space, depths and Signed flag.
                page = new ImGearRasterPage(rect.Width, rect.Height, DIB.ColorSpace, DIB.ChannelDepths, true);
                page.ColorProfile = colorProfile;
                page.DIB.Signed = DIB.Signed;
                if (Metadata != null)
                {
                    // A clone of this metadata becomes the parent of the new page's metadata.
                    page.Metadata.SetParent(Metadata.Clone());
                }
                if (DICOMDisplaySettings != null)
                {
                    page.DICOMDisplaySettings = DICOMDisplaySettings.Clone();
                }
                // Pixels are copied row by row from the clamped rect into the new page starting at
                // (0, 0).
                for (int row = 0; row < rect.Height; row++)
                {
                    page.DIB.UpdateRowFrom(0, row, DIB.GetRowCopy(rect.Left, row + rect.Top, rect.Width));
                }
            }
            return page;
        }

        /// <summary>
        /// Where this page's mask ROI is on, pixels from source overwrite this page's DIB; source
        /// is read from its own origin, and this page is written at the ROI bounds.
        /// </summary>
        internal void CopyMaskedPixels(ImGearRasterPage source)
        {
            if (ROI is ImGearROIMask)
            {
                RunLengthDib mask = (RunLengthDib)((ImGearROIMask)ROI).Mask;
                if (mask == null)
                {
                    return;
                }
                // Mask rows and run positions are relative to the ROI bounds, not to the DIB.
                ImGearRectangle bounds = ROI.BoundRectangle;
                ImGearDIB sourceDib = source.DIB;
                ImGearDIB targetDib = DIB;
                // When the bounds start above or left of the DIB, these count the mask rows and
                // columns to skip.
                int skipX = 0;
                int skipY = 0;
                if (bounds.Left < 0)
                {
                    skipX = -bounds.Left;
                    bounds.Left = 0;
                }
                if (bounds.Top < 0)
                {
                    skipY = -bounds.Top;
                    bounds.Top = 0;
                }
                if (bounds.Right >= targetDib.Width)
                {
                    bounds.Right = targetDib.Width - 1;
                }
                if (bounds.Bottom >= targetDib.Height)
                {
                    bounds.Bottom = targetDib.Height - 1;
                }
                if (bounds.Width <= 0 || bounds.Height <= 0)
                {
                    return;
                }
                // Row data is interleaved, so pixel indices are multiplied by the channel count.
                int channels = sourceDib.ChannelCount;
                for (int row = 0; row < bounds.Height; row++)
                {
                    ImGearPixelArray sourceRow = sourceDib.GetRowCopy(0, row, bounds.Width);
                    ImGearPixelArray targetRow = targetDib.GetRowCopy(bounds.Left, bounds.Top + row, bounds.Width);
                    int[] runs = mask.RowRuns[skipY + row];
                    // A missing run list or one with at most three entries copies the whole source
                    // row.
                    if (runs == null || runs.Length <= 3)
                    {
                        targetDib.UpdateRowFrom(bounds.Left, bounds.Top + row, sourceRow);
                    }
                    else
                    {
                        // Skips run ends before the first visible mask column.
                        int index = 1;
                        while (runs[index] < skipX)
                        {
                            index++;
                        }
                        int runStart = 0;
                        // Walks runs from 0; odd run indices are copied and even ones left alone.
                        // With runs {6, 2, 5, 8, 8, 8}, no skip and width 8, pixels 0-1 and 5-7
                        // are copied and 2-4 kept. The loop stops only when a run end reaches the
                        // width, so each row needs such an end.
                        while (true)
                        {
                            int runEnd = runs[index] - skipX;
                            if ((index & 1) != 0)
                            {
                                int start = runStart;
                                // Start and length are clamped so the copy stays inside the row.
                                if (start >= bounds.Width)
                                {
                                    start = bounds.Width - 1;
                                }
                                int length = runEnd - runStart;
                                if (start + length > bounds.Width)
                                {
                                    length = bounds.Width - start;
                                }
                                Array.Copy(sourceRow.Data, start * channels, targetRow.Data, start * channels, length * channels);
                            }
                            if (runEnd >= bounds.Width)
                            {
                                break;
                            }
                            runStart = runEnd;
                            index++;
                        }
                        targetDib.UpdateRowFrom(bounds.Left, bounds.Top + row, targetRow);
                    }
                }
            }
        }

        /// <summary>
        /// The page gets a clone of dib through the base constructor.
        /// </summary>
        public static ImGearRasterPage CreateFromDIB(ImGearDIB dib)
        {
            return new ImGearRasterPage(dib);
        }

        public static ImGearRasterPage CreateFromImage(System.Drawing.Image image)
        {
            return ImagePageLoader.LoadPage(image);
        }

        /// <summary>
        /// Static setter; the handler it sets is used by every raster page.
        /// </summary>
        internal static ApplyDicomSettingsDelegate CheckApplyDICOMDisplaySettingsStatic
        {
            set { applyDicomSettingsHandler = value; }
        }

        /// <summary>
        /// Does nothing unless the page has DICOM settings and a handler has been set.
        /// </summary>
        internal void ApplyDicomDisplaySettings()
        {
            if (DICOMDisplaySettings != null && applyDicomSettingsHandler != null)
            {
                applyDicomSettingsHandler(this);
            }
        }

        internal delegate void ApplyDicomSettingsDelegate(ImGearRasterPage page);
    }
}
