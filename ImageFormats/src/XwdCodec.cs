/*
 * Reads and writes XWD raster images through the RasterFormatBase hooks. On read, CanBeDetected
 * checks the leading big-endian fields, and DecodeHeader fills an XwdHeader from the fixed header
 * and color map, adding metadata leaves when asked. CreatePage then builds a page whose color
 * space and bit depth follow pixmap_format and pixmap_depth, and stores the matching row decoder
 * in header.ih. DecodePixels only invokes that stored decoder, so CreatePage must run on the same
 * header object first. The decoders cover 1-bit, planar and packed 4- and 8-bit, and 16/24/32-bit
 * masked or direct RGB data, swapping bytes or reversing bits according to byte_order and
 * bitmap_bit_order. On write, WritePage obtains conversion settings and passes one new header to
 * WriteHeader and then WriteData.
 */
using App.Metadata;
using Codecs;
using System;
using System.IO;
using ImageGear.Formats;
using ImageGear.Core;
namespace ImageFormats
{
    internal partial class XwdCodec : RasterFormatBase
    {
        private partial class XwdHeader : FormatInfoBase
        {
            /// <summary>
            /// Starts every header with a resolution in inches of 0/1 on both axes; CreatePage
            /// later copies this object onto the page's DIB as its ImageResolution.
            /// </summary>
            public XwdHeader()
            {
                ig = new ImGearResolution();
                ig.Units = ImGearResolutionUnits.INCHES;

                // A zero numerator over a denominator of 1 gives a value of zero for both axes.
                ig.XNumerator = ig.YNumerator = 0;
                ig.XDenominator = ig.YDenominator = 1;
            }

            /// <summary>
            /// Emits the color map as fixed 12-byte records: a 4-byte entry number, three 2-byte
            /// channels, a flags byte and a padding byte. This is the same layout ReadHeader
            /// consumes per entry.
            /// </summary>
            private void WriteColorMap(EndianStream stream, ConversionResult settings, ImGearRasterPage igPage)
            {
                ImGearRGBQuad[] igRGBQuad = settings.ColorSpaceAttribs.Palette;
                // An empty palette writes nothing, so no color map bytes follow the header.
                if (igRGBQuad.Length > 0)
                {
                    X11_COLOR_MAP xColMap = new X11_COLOR_MAP();
                    // Every record sets the red, green and blue flags together, and all three
                    // channels carry data.
                    xColMap.flags = (int)DoColorFlags.DoRed | (int)DoColorFlags.DoGreen | (int)DoColorFlags.DoBlue;
                    xColMap.padding = 0;

                    // The record count comes from ie.color_map_entries rather than from the
                    // palette length, so that header value must be set before this runs and must
                    // not exceed the palette size.
                    for (int i = 0; i < ie.color_map_entries; i++)
                    {

                        xColMap.entry_number = (uint)i;
                        // Widens each 8-bit channel into the high byte of a 16-bit value, e.g.
                        // 0xAB becomes 0xAB00. ReadHeader keeps only the high byte again (0xAB00
                        // >> 8 = 0xAB), so a palette survives a write and read unchanged.
                        xColMap.red = (ushort)(igRGBQuad[i].Red << 8);
                        xColMap.green = (ushort)(igRGBQuad[i].Green << 8);
                        xColMap.blue = (ushort)(igRGBQuad[i].Blue << 8);

                        stream.WriteUInt32(xColMap.entry_number);
                        stream.WriteUInt16(xColMap.red);
                        stream.WriteUInt16(xColMap.green);
                        stream.WriteUInt16(xColMap.blue);
                        stream.WriteByteValue((byte)xColMap.flags);
                        stream.WriteByteValue((byte)xColMap.padding);
                    }
                }
            }

            /// <summary>
            /// Parses the fixed header, skips any extra header bytes, and loads the color map into
            /// base.Palette. The stream must be positioned at the start of the file.
            /// </summary>
            public void ReadHeader(EndianStream stream)
            {
                // Every multi-byte header field is read in big-endian order, whatever the pixel
                // data's own byte_order says.
                stream.ByteOrder = IGByteOrder.BIG_ENDIAN;

                // The first two 32-bit values go into ib and ic. Only ic decides whether the rest
                // is parsed, and ib is used below to find where the header ends.
                ib = (uint)stream.ReadInt32();
                ic = (uint)stream.ReadInt32();

                switch (ic)
                {
                    // Only this version value is parsed. Any other value is rejected by the
                    // default branch, although CanBeDetected also accepts X10_VERSION.
                    case (uint)File_Version.XWD_FILE_VERSION:
                        ie.pixmap_format = (uint)stream.ReadInt32();
                        ie.pixmap_depth = (uint)stream.ReadInt32();
                        ie.pixmap_width = (uint)stream.ReadInt32();
                        ie.pixmap_height = (uint)stream.ReadInt32();
                        ie.x_offset = (uint)stream.ReadInt32();
                        ie.byte_order = (uint)stream.ReadInt32();
                        ie.bitmap_unit = (uint)stream.ReadInt32();
                        ie.bitmap_bit_order = (uint)stream.ReadInt32();
                        ie.bitmap_pad = (uint)stream.ReadInt32();
                        ie.bits_per_pixel = (uint)stream.ReadInt32();
                        ie.bytes_per_line = (uint)stream.ReadInt32();
                        ie.visual_class = (uint)stream.ReadInt32();
                        ie.red_mask = (uint)stream.ReadInt32();
                        ie.green_mask = (uint)stream.ReadInt32();
                        ie.blue_mask = (uint)stream.ReadInt32();
                        ie.bits_per_rgb = (uint)stream.ReadInt32();

                        ie.number_of_colors = (uint)stream.ReadInt32();
                        ie.color_map_entries = (uint)stream.ReadInt32();
                        ie.window_width = (uint)stream.ReadInt32();
                        ie.window_height = (uint)stream.ReadInt32();
                        ie.window_x = (uint)stream.ReadInt32();
                        ie.window_y = (uint)stream.ReadInt32();
                        ie.window_border_width = (uint)stream.ReadInt32();

                        // Capping the entry count at 256 bounds the palette allocation and the
                        // 12-byte-per-entry loop below.
                        if (ie.color_map_entries > 256)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid color map entries.", (int)ImGearFormats.XWD, (int)ie.color_map_entries);
                        }
                        // The decoders cast bytes_per_line to int for buffer sizes and read
                        // lengths, so larger values are rejected here rather than wrapping to
                        // negative.
                        if (ie.bytes_per_line > int.MaxValue)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid bytes per line.", (int)ImGearFormats.XWD, (int)ie.bytes_per_line);
                        }
                        // The fixed part is 25 fields of 4 bytes each, which is 100 bytes. If ib
                        // is 112, for example, the seek skips 12 more bytes before the color map.
                        stream.Seek(ib - 100, IGSeekOrigin.CURRENT); // skip the rest of the header after its fixed part
                        // Read color map.
                        base.Palette = new ImGearRGBQuad[ie.color_map_entries];
                        X11_COLOR_MAP xColMapTemp;
                        // With zero entries the palette stays an empty array, and the stream stays
                        // where the color map would begin.
                        if (ie.color_map_entries != 0)
                        {
                            for (int i = 0; i < ie.color_map_entries; i++)
                            {
                                // Each entry is consumed in full (4 + 2 + 2 + 2 + 1 + 1 = 12
                                // bytes), so the next iteration starts on the next record.
                                xColMapTemp.entry_number = (uint)stream.ReadInt32();
                                xColMapTemp.red = (ushort)stream.ReadInt16();
                                xColMapTemp.green = (ushort)stream.ReadInt16();
                                xColMapTemp.blue = (ushort)stream.ReadInt16();
                                xColMapTemp.flags = stream.ReadByte();
                                xColMapTemp.padding = stream.ReadByte();
                                // Only the high byte of each 16-bit channel is kept, e.g. 0x8040
                                // becomes 0x80.
                                base.Palette[i].Red = (byte)(xColMapTemp.red >> 8);
                                base.Palette[i].Green = (byte)(xColMapTemp.green >> 8);
                                base.Palette[i].Blue = (byte)(xColMapTemp.blue >> 8);
                            }
                        }
                        break;

                    default:
                        // Unsupported versions raise INVALID_HEADER_FOR_FORMAT with the version
                        // value attached.
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "File version not supported yet.", (int)ImGearFormats.XWD, (int)ic);
                        break;
                }
            }

            /// <summary>
            /// Pixel data is stored without compression, so the header reports NONE.
            /// </summary>
            public override ImGearCompressions CommonCompression
            {
                get { return ImGearCompressions.NONE; }
            }
        }

        /// <summary>
        /// Has no settings of its own; GetOptions returns null instead of an instance.
        /// </summary>
        private class XwdFormatOptions : Codecs.FormatOptions
        {
            public XwdFormatOptions()
            {
            }
        }

        /// <summary>
        /// Registers the format before the Initialize hook runs, which is empty in this class.
        /// </summary>
        public XwdCodec()
        {
            RegisterFormat();
            Initialize();
        }

        /// <summary>
        /// Rounds the row's bit count up to a multiple of 32 and converts it to bytes. Width 10 at
        /// 1 bit: 10 + 31 = 41, masked with -32 gives 32, and 32 &gt;&gt; 3 gives 4 bytes. Width
        /// 100 at 4 bits: 431 masked to 416 gives 52 bytes.
        /// </summary>
        private static int GetRowByteCount(int width, int bitsPerPixel)
        {
            return (width * bitsPerPixel + 31 & -32) >> 3;
        }

        /// <summary>
        /// Mirrors the bit order of each byte in place, so bit 7 swaps with bit 0, bit 6 with 1,
        /// bit 5 with 2, and bit 4 with 3. For example, 0x01 becomes 0x80 and 0xC0 becomes 0x03.
        /// Only the bytes from offset to offset + length - 1 change.
        /// </summary>
        private void ReverseBits(byte[] buffer, int offset, int length)
        {
            for (int i = 0; i < length; i++)
            {
                byte temp = buffer[offset + i];
                // The byte cast drops the bits that temp << 7 and the other left shifts push above
                // bit 7.
                buffer[offset + i] = (byte)(temp >> 7 | temp << 7 |
                    ((temp >> 5) & 0x2) | ((temp << 5) & 0x40) |
                    ((temp >> 3) & 0x4) | ((temp << 3) & 0x20) |
                    ((temp >> 1) & 0x8) | ((temp << 1) & 0x10));
            }
        }

        /// <summary>
        /// Reads one bytes_per_line row at a time for 1-bit images. It passes each row through
        /// PixelStorage.a into an int row buffer, then stores the compacted result in the
        /// run-length DIB's RowRuns.
        /// </summary>
        private void DecodeBilevel(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RunLengthDib igDIB = (RunLengthDib)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int outRawLength = GetRowByteCount(igDIB.Width, 1);
            // The buffer is at least the 32-bit-padded output row size, so the conversion can read
            // a full output row even when bytes_per_line is shorter.
            byte[] inPixels = new byte[Math.Max(outRawLength, inRawLength)];
            int[] temp1 = PixelStorage.CreateRowBuffer(igDIB.Width);
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    stream.Read(inPixels, 0, inRawLength);
                    // Any bitmap_bit_order other than 1 has its bits mirrored before conversion.
                    if (header.ie.bitmap_bit_order != 1)
                        this.ReverseBits(inPixels, 0, inRawLength);
                    PixelStorage.a(inPixels, 0, temp1, igDIB.Width);
                    igDIB.RowRuns[y] = PixelStorage.CompactRow(temp1);
                }
            }
            catch (EndOfStreamException e)
            {
                // A short file only produces a warning. Rows not reached keep whatever the page
                // held before.
                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "XWD file pixel data read failed.");
            }
            finally
            {
                // The stream is rewound to its start whether or not decoding finished.
                stream.Seek(0, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Shifts right for a positive count and left for a negative one. The planar decoders use
        /// it to move a bit from any source position to any target position, e.g. ShiftBits(0x04,
        /// -3) gives 0x20.
        /// </summary>
        private int ShiftBits(int value, int shift)
        {
            int result;
            if (shift < 0)
                result = value << -shift;
            else
                result = value >> shift;
            return result;
        }

        /// <summary>
        /// Decodes 4-bit planar data, where each bit plane is stored as a full image of
        /// bytes_per_line rows one after another. For each row it gathers the same row from every
        /// plane and packs two 4-bit pixels into each output byte.
        /// </summary>
        private void DecodePlanar4(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            ArrayDIB igDIB = (ArrayDIB)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int inBitLength = (int)header.ie.pixmap_depth;
            byte[] tt = new byte[inRawLength * inBitLength];
            if (inBitLength > 8)
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image header has invalid pixmap_depth value.", (int)ImGearFormats.XWD, (int)header.ie.pixmap_depth);

            int k;
            // Plane offsets are computed from where pixel data starts, so the stream must be
            // positioned there on entry.
            long savedFilePos = stream.Position;
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    for (k = 0; k < inBitLength; ++k)
                    {
                        // With bytes_per_line 10, height 100 and 4 planes, plane 2 of row 3 starts
                        // at savedFilePos + 30 + 2000.
                        stream.Seek(savedFilePos + y * inRawLength + k * inRawLength * igDIB.Height,
                            IGSeekOrigin.BEGIN);
                        stream.Read(tt, k * inRawLength, inRawLength);
                    }

                    // SwapByteOrder only changes anything for bits_per_pixel 16 or 32. For other
                    // values this step leaves the plane rows as read.
                    if (header.ie.byte_order != 1)
                    {
                        for (k = 0; k < inBitLength; ++k)
                        {
                            this.SwapByteOrder(header.ie.bits_per_pixel, tt, k * inRawLength, inRawLength);
                        }
                    }

                    ImGearArrayRef rasterRef = igDIB.GetRaster(y);

                    byte[] arr2 = (byte[])rasterRef.Content;
                    int outDataIndex = rasterRef.Offset;

                    int startByteIndex = 0;
                    int p2;
                    int p1;
                    int curBit = 7;

                    // Each pass takes two adjacent source bits from every plane, so x advances by
                    // 2 and one output byte holds two pixels.
                    for (int x = 0; x < igDIB.Width; x += 2)
                    {
                        p2 = p1 = 0;
                        for (k = 0; k < inBitLength; ++k)
                        {
                            // The bit at curBit from plane k lands at bit 7 - k, and the bit at
                            // curBit - 1 lands at bit 3 - k. With curBit 7 and k 1, the shift
                            // counts are 1 and 4, so 0x80 becomes 0x40 and 0x40 becomes 0x04. This
                            // puts the first pixel in the high nibble, with plane 0 as its most
                            // significant bit.
                            p2 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit), curBit - 7 + k);
                            p1 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit - 1), curBit - 4 + k);
                        }

                        arr2[outDataIndex++] = (byte)(p2 | p1);

                        // curBit walks 7, 5, 3, 1. After the pair at bits 1 and 0 it restarts at 7
                        // on the next byte of every plane.
                        if (curBit > 1)
                            curBit -= 2;
                        else
                        {
                            curBit = 7;
                            ++startByteIndex;
                        }
                    }
                }
            }
            catch (EndOfStreamException e)
            {
                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Reads packed 4-bit rows of bytes_per_line bytes, mirroring bits when bitmap_bit_order is
        /// not 1. It hands each row to UnpackNibbles with the page width as the pixel count.
        /// </summary>
        private void DecodePacked4(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            ArrayDIB igDIB = (ArrayDIB)((ImGearPage)page).DIB;
            int rawLength = (int)header.ie.bytes_per_line;
            // The row buffer is at least as large as a 32-bit-padded 4-bit row, so UnpackNibbles
            // can read width pixels even when bytes_per_line is smaller.
            byte[] bArr = new byte[Math.Max(rawLength, GetRowByteCount(igDIB.Width, 4))];
            for (int h = 0; h < igDIB.Height; h++)
            {
                stream.Read(bArr, 0, rawLength);
                if (header.ie.bitmap_bit_order != 1)
                {
                    this.ReverseBits(bArr, 0, rawLength);
                }
                ImGearArrayRef raster = igDIB.GetRaster(h);
                UnpackNibbles(bArr, 0, (byte[])raster.Content, raster.Offset, igDIB.Width);
            }
        }

        // Gets planar pixel data of up to 8 planes from the stream and writes one byte per pixel into the page
        private void DecodePlanar8(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            // Follows the same plane layout and seek pattern as DecodePlanar4, but mirrors each
            // plane row when bitmap_bit_order is not 1 and writes one byte per pixel.
            ArrayDIB igDIB = (ArrayDIB)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int inBitLength = (int)header.ie.pixmap_depth;
            byte[] tt = new byte[inRawLength * inBitLength];
            if (inBitLength > 8)
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image header has invalid pixmap_depth value.", (int)ImGearFormats.XWD, (int)header.ie.pixmap_depth);

            int k;
            // The plane offsets below are relative to this position, so the stream must sit at the
            // start of the pixel data.
            long savedFilePos = stream.Position;
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    for (k = 0; k < inBitLength; ++k)
                    {
                        stream.Seek(savedFilePos + y * inRawLength + k * inRawLength * igDIB.Height,
                            IGSeekOrigin.BEGIN);
                        stream.Read(tt, k * inRawLength, inRawLength);
                    }

                    if (header.ie.byte_order != 1)
                    {
                        for (k = 0; k < inBitLength; ++k)
                        {
                            this.SwapByteOrder(header.ie.bits_per_pixel, tt, k * inRawLength, inRawLength);
                        }
                    }

                    // The bit mirroring runs after any byte swap, so both corrections apply to the
                    // row before pixel bits are extracted.
                    if (header.ie.bitmap_bit_order != 1)
                    {
                        for (k = 0; k < inBitLength; ++k)
                        {
                            this.ReverseBits(tt, k * inRawLength, inRawLength);
                        }
                    }

                    ImGearArrayRef rasterRef = igDIB.GetRaster(y);

                    byte[] arr2 = (byte[])rasterRef.Content;
                    int outDataIndex = rasterRef.Offset;
                    int p1;
                    int startByteIndex = 0;
                    int curBit = 7;

                    for (int x = 0; x < igDIB.Width; ++x)
                    {
                        p1 = 0;
                        for (k = 0; k < inBitLength; ++k)
                        {
                            // The bit from plane k lands at bit pixmap_depth - 1 - k, so plane 0
                            // is the most significant bit. With depth 8, k = 0 moves the bit to
                            // bit 7 and k = 7 moves it to bit 0.
                            p1 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit), curBit - (inBitLength - 1 - k));
                        }

                        arr2[outDataIndex++] = (byte)p1;

                        // curBit counts down from 7 to 0. startByteIndex then moves to the next
                        // byte of every plane together.
                        if (curBit > 0)
                            --curBit;
                        else
                        {
                            curBit = 7;
                            ++startByteIndex;
                        }
                    }
                }
            }
            catch (EndOfStreamException e)
            {
                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Derives how to turn one color mask into an 8-bit channel. shift is the index of the
        /// lowest set bit, and Lenght ends up as 8 minus the width from that bit through the
        /// highest set bit. The mask must be nonzero, which GetRgbMaskParams checks before calling.
        /// </summary>
        private void ComputeMaskParams(ref COLOR_MASK_PARAM param, uint mask)
        {
            param.shift = 0;
            while (((mask >> param.shift) & 1) == 0)
            {
                param.shift = param.shift + 1;
            }

            param.Lenght = param.shift;
            // The 32 limit ends the loop for masks with bit 31 set, because C# uses only the low
            // five bits of a uint shift count and mask >> 32 equals mask.
            while ((mask >> param.Lenght != 0) && (param.Lenght < 32))
            {
                param.Lenght = param.Lenght + 1;
            }

            // For mask 0xF800, shift is 11 and the loop stops at 16, so the width is 5 and Lenght
            // is 3. For 0x00FF0000, shift is 16, the loop stops at 24 and Lenght is 0.
            param.Lenght = 8 - (param.Lenght - param.shift);
        }

        /// <summary>
        /// Builds the mask, shift and Lenght for red, green and blue from the header masks.
        /// </summary>
        private RGB_MASK_PARAM GetRgbMaskParams(XwdHeader header)
        {
            RGB_MASK_PARAM retVal = new RGB_MASK_PARAM();
            retVal.Red.Lenght = retVal.Green.Lenght = retVal.Blue.Lenght = 0;
            retVal.Red.shift = retVal.Green.shift = retVal.Blue.shift = 0;
            retVal.Red.mask = retVal.Green.mask = retVal.Blue.mask = 0;

            // A channel whose mask is 0 keeps mask, shift and Lenght at 0, so ExpandMaskedPixels
            // writes 0 for that channel.
            if (header.ie.red_mask != 0)
            {
                retVal.Red.mask = (int)header.ie.red_mask;
                this.ComputeMaskParams(ref retVal.Red, header.ie.red_mask);
            }
            if (header.ie.green_mask != 0)
            {
                retVal.Green.mask = (int)header.ie.green_mask;
                this.ComputeMaskParams(ref retVal.Green, header.ie.green_mask);
            }
            if (header.ie.blue_mask != 0)
            {
                retVal.Blue.mask = (int)header.ie.blue_mask;
                this.ComputeMaskParams(ref retVal.Blue, header.ie.blue_mask);
            }

            return retVal;
        }

        /// <summary>
        /// Copies packed 8-bit rows directly into the page. It reads bytes_per_line bytes per row
        /// but keeps at most width bytes.
        /// </summary>
        private void DecodePacked8(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            ArrayDIB igDIB = (ArrayDIB)((ImGearPage)page).DIB;

            int rawLength = (int)header.ie.bytes_per_line;
            // With bytes_per_line 104 and width 100, each row keeps 100 bytes and the last 4 are
            // read and dropped, which keeps the next row aligned in the stream.
            int rowLength = Math.Min(rawLength, igDIB.Width);
            byte[] rowBuf = new byte[rawLength];

            for (int y = 0; y < igDIB.Height; ++y)
            {
                ImGearArrayRef rasterRef = igDIB.GetRaster(y);
                stream.Read(rowBuf, 0, rawLength);

                // The bit mirroring covers only the bytes that are copied.
                if (header.ie.bitmap_bit_order != 1)
                    this.ReverseBits(rowBuf, 0, rowLength);

                Array.Copy(rowBuf, 0, (byte[])rasterRef.Content, rasterRef.Offset, rowLength);
            }
        }

        /// <summary>
        /// Converts masked pixels to three output bytes each, in red, green, blue order. Each
        /// channel is isolated with its mask, shifted down by shift and up by Lenght. Input values
        /// are read most significant byte first.
        /// </summary>
        private void ExpandMaskedPixels(RGB_MASK_PARAM masks, uint bitsPerPixel, byte[] inBuf, int inOffset, int length, byte[] outBuf, int outBufOffset)
        {
            switch (bitsPerPixel)
            {
                case 16:
                    {
                        // 16-bit
                        for (int i = 0; i < length / 2; ++i)
                        {
                            // A 16-bit pixel 0xF800 with red mask 0xF800 (shift 11, Lenght 3)
                            // gives (0xF800 >> 11) << 3 = 31 << 3 = 248 for red.
                            ushort pixelData = (ushort)((inBuf[inOffset + i * 2] << 8) + inBuf[inOffset + i * 2 + 1]);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Red.mask) >> masks.Red.shift) << masks.Red.Lenght);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Green.mask) >> masks.Green.shift) << masks.Green.Lenght);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Blue.mask) >> masks.Blue.shift) << masks.Blue.Lenght);
                        }
                    }
                    break;
                // Both 24- and 32-bit pixels are read as 4-byte groups, so length / 4 pixels are
                // expanded. Any other bitsPerPixel writes nothing.
                case 24:
                case 32:
                    {
                        // 24-bit, 32-bit
                        for (int i = 0; i < length / 4; ++i)
                        {
                            uint pixelData = (uint)((inBuf[inOffset + 4 * i] << 24) + (inBuf[inOffset + 4 * i + 1] << 16) + (inBuf[inOffset + 4 * i + 2] << 8) + inBuf[inOffset + 4 * i + 3]);
                            // The byte cast keeps only the low 8 bits of each shifted channel
                            // value.
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Red.mask) >> masks.Red.shift << masks.Red.Lenght);
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Green.mask) >> masks.Green.shift << masks.Green.Lenght);
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Blue.mask) >> masks.Blue.shift << masks.Blue.Lenght);
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Reverses byte order in place within each 2-byte group for 16 bits or each 4-byte group
        /// for 32 bits.
        /// </summary>
        private void SwapByteOrder(uint bitsPerPixel, byte[] buffer, int offset, int length)
        {
            switch (bitsPerPixel)
            {
                case 16:
                    // 16-bit
                    for (int i = 0; i < length / 2; ++i)
                    {
                        byte temp = buffer[offset + i * 2];
                        buffer[offset + i * 2] = buffer[offset + i * 2 + 1];
                        buffer[offset + i * 2 + 1] = temp;
                    }
                    break;
                case 32:
                    // 32-bit
                    for (int i = 0; i <= length - 4; i += 4)
                    {
                        byte temp = buffer[offset + i];
                        buffer[offset + i] = buffer[offset + i + 3];
                        buffer[offset + i + 3] = temp;

                        temp = buffer[offset + i + 1];
                        buffer[offset + i + 1] = buffer[offset + i + 2];
                        buffer[offset + i + 2] = temp;
                    }
                    break;
                // Depths such as 1, 4, 8 and 24 have no swapping, so the buffer is left as read.
                default:
                    break;
            }
        }

        /// <summary>
        /// Decodes 16-, 24- and 32-bit rows into 8-bit RGB. It swaps bytes and mirrors bits as the
        /// header requires, then either expands each pixel through the color masks or copies the
        /// bytes directly.
        /// </summary>
        private void DecodeRgb(EndianStream stream, ImGearRasterPage page, XwdHeader header)
        {
            ArrayDIB igDIB = (ArrayDIB)((ImGearPage)page).DIB;
            RGB_MASK_PARAM rgm = GetRgbMaskParams(header);
            int outRawLength = (int)header.ie.bytes_per_line;
            byte[] inPixData = new byte[outRawLength];
            // Pixels of 24 bits are treated as 4 bytes wide here, matching ExpandMaskedPixels.
            int pixelBytes = header.ie.bits_per_pixel == 16 ? 2 : 4;
            // With width 100, 32 bits per pixel and bytes_per_line 400, expandLength is 400 (100
            // pixels, 300 output bytes) and copyLength is min(400, 300) = 300.
            int expandLength = Math.Min(outRawLength, igDIB.Width * pixelBytes);
            int copyLength = Math.Min(outRawLength, igDIB.Width * 3);

            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    ImGearArrayRef rasterRef = igDIB.GetRaster(y);
                    stream.Read(inPixData, 0, outRawLength);

                    // The byte swap runs before the bit mirroring. Both use the full row,
                    // including any padding bytes.
                    if (header.ie.byte_order != 1)
                        this.SwapByteOrder(header.ie.bits_per_pixel, inPixData, 0, outRawLength);

                    if (header.ie.bitmap_bit_order != 1)
                        this.ReverseBits(inPixData, 0, outRawLength);

                    // visual_class values above 3 go through the masks; lower values copy the
                    // bytes unchanged into the 3-byte-per-pixel raster.
                    if (header.ie.visual_class > 3)
                        this.ExpandMaskedPixels(rgm, header.ie.bits_per_pixel, inPixData, 0, expandLength, (byte[])rasterRef.Content, rasterRef.Offset);
                    else
                        Array.Copy(inPixData, 0, (byte[])rasterRef.Content, rasterRef.Offset, copyLength);
                }
            }
            catch (EndOfStreamException e)
            {
                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Chooses a decoder by depth first. pixmapFormat matters only at depths 4 and 8, where 1
        /// selects the planar decoder and any other value the packed one.
        /// </summary>
        private RowDecoder GetRowDecoder(uint pixmapFormat, uint pixmapDepth)
        {
            RowDecoder decodingAction = null;
            switch (pixmapDepth)
            {
                case 1:
                    decodingAction = new RowDecoder(DecodeBilevel);
                    break;
                case 4:
                    if (pixmapFormat == 1)
                        decodingAction = new RowDecoder(DecodePlanar4);
                    else
                        decodingAction = new RowDecoder(DecodePacked4);
                    break;
                case 8:
                    if (pixmapFormat == 1)
                        decodingAction = new RowDecoder(DecodePlanar8);
                    else
                        decodingAction = new RowDecoder(DecodePacked8);
                    break;
                case 16:
                case 24:
                case 32:
                    decodingAction = new RowDecoder(DecodeRgb);
                    break;
                // Depths other than 1, 4, 8, 16, 24 and 32 return null.
                default:
                    break;
            }
            return decodingAction;
        }

        /// <summary>
        /// Sizes the page from pixmap_width and pixmap_height and chooses its color space and bits
        /// per channel. It also stores the row decoder that DecodePixels will call in header.ih.
        /// </summary>
        public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
        {
            XwdHeader header = (XwdHeader)formatHeader;

            int[] nBits = new int[1];
            ImGearColorSpace imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I);
            nBits[0] = 1;
            switch (header.ic)
            {
                case 7:
                    switch (header.ie.pixmap_format)
                    {
                        // Format 0 always uses the 1-bit decoder and 1-bit gray, whatever
                        // pixmap_depth says.
                        case 0:
                            header.ih = GetRowDecoder(header.ie.pixmap_format, 1);
                            imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
                            nBits[0] = 1;
                            break;
                        case 1:
                        case 2:
                            header.ih = GetRowDecoder(header.ie.pixmap_format, header.ie.pixmap_depth);
                            // Depth maps to page layout by range: 1 gives 1-bit gray, 2 to 4 give
                            // 4-bit gray, 5 to 8 give 8-bit gray, and 9 to 32 give 8-8-8 RGB. The
                            // decoder is chosen by exact depth, so depths such as 2 or 12 get a
                            // null decoder.
                            if (header.ie.pixmap_depth == 1)
                            {
                                imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
                                nBits[0] = 1;
                            }
                            else if (header.ie.pixmap_depth <= 4)
                            {
                                imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
                                nBits[0] = 4;
                            }
                            else if (header.ie.pixmap_depth <= 8)
                            {
                                imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
                                nBits[0] = 8;
                            }
                            else if (header.ie.pixmap_depth <= 32)
                            {
                                imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
                                nBits = new int[] { 8, 8, 8 };
                            }
                            break;
                    }
                    break;
                default:
                    break;
            }

            ImGearRasterPage retVal = null;
            retVal = new ImGearRasterPage((int)header.ie.pixmap_width, (int)header.ie.pixmap_height, imgCsSpace, nBits, false);
            // The resolution object is the one set up in the XwdHeader constructor.
            retVal.DIB.ImageResolution = header.ig;
            // The metadata tree built by DecodeHeader becomes the page's metadata child, which is
            // where ApplyMetadata looks for it.
            retVal.Metadata.Child = header.Metadata;
            return retVal;
        }

        /// <summary>
        /// Accepts a stream whose second big-endian value is X10_VERSION. For XWD_FILE_VERSION it
        /// also requires plausible values in the next eight fields.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            bool retVal = false;
            // Fewer than 8 bytes cannot hold the first two fields, so detection fails without
            // reading.
            if (!stream.CheckLength(8))
                return retVal;

            XwdHeader header = new XwdHeader();
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            header.ib = (uint)stream.ReadInt32();
            header.ic = (uint)stream.ReadInt32();

            switch (header.ic)
            {
                // X10_VERSION is accepted on the version value alone, but ReadHeader rejects it
                // later.
                case (uint)File_Version.X10_VERSION:
                    retVal = true;
                    break;
                case (uint)File_Version.XWD_FILE_VERSION:
                    header.ie.pixmap_format = (uint)stream.ReadInt32();
                    header.ie.pixmap_depth = (uint)stream.ReadInt32();
                    header.ie.pixmap_width = (uint)stream.ReadInt32();
                    header.ie.pixmap_height = (uint)stream.ReadInt32();
                    header.ie.x_offset = (uint)stream.ReadInt32();
                    header.ie.byte_order = (uint)stream.ReadInt32();
                    header.ie.bitmap_unit = (uint)stream.ReadInt32();
                    header.ie.bitmap_bit_order = (uint)stream.ReadInt32();
                    // pixmap_format must be 0 to 2, byte_order and bitmap_bit_order 0 or 1, and
                    // bitmap_unit 8, 16 or 32. Any other combination is not detected.
                    if ((header.ie.pixmap_format == 0 || header.ie.pixmap_format == 1 || header.ie.pixmap_format == 2) &&
                        (header.ie.byte_order == 0 || header.ie.byte_order == 1) &&
                        (header.ie.bitmap_unit == 8 || header.ie.bitmap_unit == 16 || header.ie.bitmap_unit == 32) &&
                        (header.ie.bitmap_bit_order == 0 || header.ie.bitmap_bit_order == 1))
                        retVal = true;
                    break;
                default:
                    break;
            }
            return retVal;
        }

        /// <summary>
        /// Reads the header, and when ReadMetaData is set, records all 25 fixed fields as UINT32
        /// leaves tagged 1 to 25 in file order. PageNum and frmtOptions are not consulted, since a
        /// file holds one page.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData,
            Codecs.FormatOptions frmtOptions)
        {
            XwdHeader header = new XwdHeader(); //uses this to store header data
            header.ReadHeader(stream);
            if (ReadMetaData)
            {
                // The tree's format and tag are both ImGearXWD, which is exactly what
                // ApplyMetadata checks before reading leaves back.
                header.Metadata = (new ImGearMetadataTree(ImGearMetadataFormats.ImGearXWD, (int)
                ImGearMetadataFormats.ImGearXWD));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 1,
                    header.ib, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 2,
                    header.ic, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 3,
                    header.ie.pixmap_format, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 4,
                    header.ie.pixmap_depth, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 5,
                    header.ie.pixmap_width, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 6,
                    header.ie.pixmap_height, ImGearNativeDataTypes.UINT32, true));
                // Tags 7 and 21 to 25 are the only leaves passed false for the last argument. They
                // are also the only tags ApplyMetadata copies back into a header.
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 7,
                    header.ie.x_offset, ImGearNativeDataTypes.UINT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 8,
                    header.ie.byte_order, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 9,
                    header.ie.bitmap_unit, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 10,
                    header.ie.bitmap_bit_order, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 11,
                    header.ie.bitmap_pad, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 12,
                    header.ie.bits_per_pixel, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 13,
                    header.ie.bytes_per_line, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 14,
                    header.ie.visual_class, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 15,
                    header.ie.red_mask, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 16,
                    header.ie.green_mask, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 17,
                    header.ie.blue_mask, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 18,
                    header.ie.bits_per_rgb, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 19,
                    header.ie.number_of_colors, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD, 20,
                    header.ie.color_map_entries, ImGearNativeDataTypes.UINT32, true));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD,
                    21, header.ie.window_width, ImGearNativeDataTypes.UINT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD,
                    22, header.ie.window_height, ImGearNativeDataTypes.UINT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD,
                    23, header.ie.window_x, ImGearNativeDataTypes.UINT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD,
                    24, header.ie.window_y, ImGearNativeDataTypes.UINT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearXWD,
                    25, header.ie.window_border_width, ImGearNativeDataTypes.UINT32, false));
            }

            return header;
        }

        public override Codecs.FormatOptions GetOptions()
        {
            // XWD has no format options, so null is returned instead of an options object.
            return null; //we have no options in XWD
        }

        public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
        {
            // An XWD stream always reports a single page.
            return 1;
        }

        /// <summary>
        /// Chooses a row writer delegate by bit depth. At depths 4 and 8, pixmapFormat 2 selects a
        /// different delegate than any other format value. Depths other than 1, 4, 8 and 24 return
        /// null.
        /// </summary>
        private PaletteRowDecoder GetRowWriter(int bitDepth, uint pixmapFormat)
        {
            PaletteRowDecoder encodingAction = null;
            switch (bitDepth)
            {
                case 1:
                    encodingAction = new PaletteRowDecoder(c);
                    break;
                case 4:
                    if (pixmapFormat == 2)
                        encodingAction = new PaletteRowDecoder(d);
                    else
                        encodingAction = new PaletteRowDecoder(f);
                    break;
                case 8:
                    if (pixmapFormat == 2)
                        encodingAction = new PaletteRowDecoder(e);
                    else
                        encodingAction = new PaletteRowDecoder(g);
                    break;
                case 24:
                    encodingAction = new PaletteRowDecoder(h);
                    break;
            }
            return encodingAction;
        }

        /// <summary>
        /// Copies x_offset and the window fields (tags 7 and 21 to 25) from a page's XWD metadata
        /// tree into header.ie. Nothing changes unless the page's metadata child is a tree whose
        /// format and tag are both ImGearXWD.
        /// </summary>
        private void ApplyMetadata(XwdHeader header, ImGearRasterPage igPage)
        {
            ImGearMetadataNode testnode = igPage.Metadata != null ? igPage.Metadata.Child : null;
            if (testnode != null && testnode is ImGearMetadataTree)
            {
                ImGearMetadataTree tree = (ImGearMetadataTree)testnode;
                if (tree.Format == ImGearMetadataFormats.ImGearXWD && tree.Tag == (int)ImGearMetadataFormats.ImGearXWD)
                {
                    foreach (ImGearMetadataNode node in tree.Children)
                    {
                        // Non-leaf children are skipped and scanning continues.
                        if (! (node is ImGearMetadataLeaf))
                            continue;
                        ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                        // A leaf of another format or with non-uint data ends the whole scan, so
                        // later leaves are not applied.
                        if (leaf.Format != ImGearMetadataFormats.ImGearXWD || ! (leaf.Data is uint))
                            break;

                        switch (leaf.Tag)
                        {
                            case 7:
                                header.ie.x_offset = (uint)leaf.Data;
                                break;
                            case 21:
                                header.ie.window_width = (uint)leaf.Data;
                                break;
                            case 22:
                                header.ie.window_height = (uint)leaf.Data;
                                break;
                            case 23:
                                header.ie.window_x = (uint)leaf.Data;
                                break;
                            case 24:
                                header.ie.window_y = (uint)leaf.Data;
                                break;
                            case 25:
                                header.ie.window_border_width = (uint)leaf.Data;
                                break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Delegates to the header's ii member with the same header, page, stream and settings.
        /// </summary>
        private void WriteData(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            header.ii(header, page, stream, settings);
        }

        /// <summary>
        /// Gets saving parameters for the page, then writes the header followed by the pixel data
        /// on the same stream, sharing one new XwdHeader between both steps.
        /// </summary>
        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum,
                ImGearCompressions compression, ImGearSavingModes saveMode,
                ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            using (ConversionResult settings = GetSavingParams(page, frmtOptions, compression, saveOptions))
            {
                // Null settings mean the page cannot be saved with the requested compression or
                // options, and an error is raised.
                if (settings == null)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", (int)ImGearFormats.XWD, (int)compression);
                }

                XwdHeader writeDataParam = new XwdHeader();
                // WriteHeader must run before WriteData: both use the same header object, and the
                // data follows the header in the stream.
                WriteHeader(writeDataParam, page, stream, settings);
                WriteData(writeDataParam, page, stream, settings);
            }
        }

        private void Initialize()
        {
        }

        /// <summary>
        /// Runs the decoder that CreatePage stored in header.ih, so UniHdr must be the same header
        /// already passed to CreatePage.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage igPage, EndianStream stream, FormatInfoBase UniHdr)
        {
            XwdHeader header = (XwdHeader)UniHdr;
            header.ih(stream, igPage, header);
        }
    }
}
