using b;
using c;
using System;
using System.IO;
using ImageGear.Formats;
using ImageGear.Core;
namespace ImageFormats
{
    internal partial class XwdCodec : RasterFormatBase
    {
        private partial class XwdHeader : __n4e07408562bedb8b60ce05c1
        {
            public XwdHeader()
            {
                ig = new ImGearResolution();
                ig.Units = ImGearResolutionUnits.Inch;

                ig.XNumerator = ig.YNumerator = 0;
                ig.XDenominator = ig.YDenominator = 1;
            }

            private void WriteColorMap(ImageStream stream, SavingParams settings, ImGearRasterPage igPage)
            {
                ImGearRGBQuad[] igRGBQuad = settings.a.Palette;
                if (igRGBQuad.Length > 0)
                {
                    X11_COLOR_MAP xColMap = new X11_COLOR_MAP();
                    xColMap.flags = (int)DoColorFlags.DoRed | (int)DoColorFlags.DoGreen | (int)DoColorFlags.DoBlue;
                    xColMap.padding = 0;

                    for (int i = 0; i < ie.color_map_entries; i++)
                    {

                        xColMap.entry_number = (uint)i;
                        xColMap.red = (ushort)(igRGBQuad[i].Red << 8);
                        xColMap.green = (ushort)(igRGBQuad[i].Green << 8);
                        xColMap.blue = (ushort)(igRGBQuad[i].Blue << 8);

                        stream.x(xColMap.entry_number);
                        stream.__nef2d127de37b942baad06145(xColMap.red);
                        stream.__nef2d127de37b942baad06145(xColMap.green);
                        stream.__nef2d127de37b942baad06145(xColMap.blue);
                        stream.c(xColMap.flags);
                        stream.c(xColMap.padding);
                    }
                }
            }

            public void ReadHeader(ImageStream stream)
            {
                stream.a(IGByteOrder.BigEndian);

                ib = (uint)stream.b9();
                ic = (uint)stream.b9();

                switch (ic)
                {
                    case (uint)File_Version.XWD_FILE_VERSION:
                        ie.pixmap_format = (uint)stream.b9();
                        ie.pixmap_depth = (uint)stream.b9();
                        ie.pixmap_width = (uint)stream.b9();
                        ie.pixmap_height = (uint)stream.b9();
                        ie.x_offset = (uint)stream.b9();
                        ie.byte_order = (uint)stream.b9();
                        ie.bitmap_unit = (uint)stream.b9();
                        ie.bitmap_bit_order = (uint)stream.b9();
                        ie.bitmap_pad = (uint)stream.b9();
                        ie.bits_per_pixel = (uint)stream.b9();
                        ie.bytes_per_line = (uint)stream.b9();
                        ie.visual_class = (uint)stream.b9();
                        ie.red_mask = (uint)stream.b9();
                        ie.green_mask = (uint)stream.b9();
                        ie.blue_mask = (uint)stream.b9();
                        ie.bits_per_rgb = (uint)stream.b9();

                        ie.number_of_colors = (uint)stream.b9();
                        ie.color_map_entries = (uint)stream.b9();
                        ie.window_width = (uint)stream.b9();
                        ie.window_height = (uint)stream.b9();
                        ie.window_x = (uint)stream.b9();
                        ie.window_y = (uint)stream.b9();
                        ie.window_border_width = (uint)stream.b9();

                        if (ie.color_map_entries > 256)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.InvalidImageProperties, "Invalid color map entries.", (int)FormatTypes.XWD, (int)ie.color_map_entries);
                        }
                        if (ie.bytes_per_line > int.MaxValue)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.InvalidImageProperties, "Invalid bytes per line.", (int)FormatTypes.XWD, (int)ie.bytes_per_line);
                        }
                        stream.Seek(ib - 100, IGSeekOrigin.Current); // skip the rest of the header after its fixed part
                        // Read color map.
                        base.a(new ImGearRGBQuad[ie.color_map_entries]);
                        X11_COLOR_MAP xColMapTemp;
                        if (ie.color_map_entries != 0)
                        {
                            for (int i = 0; i < ie.color_map_entries; i++)
                            {
                                xColMapTemp.entry_number = (uint)stream.b9();
                                xColMapTemp.red = (ushort)stream.a();
                                xColMapTemp.green = (ushort)stream.a();
                                xColMapTemp.blue = (ushort)stream.a();
                                xColMapTemp.flags = stream.ReadByte();
                                xColMapTemp.padding = stream.ReadByte();
                                base.a()[i].Red = (byte)(xColMapTemp.red >> 8);
                                base.a()[i].Green = (byte)(xColMapTemp.green >> 8);
                                base.a()[i].Blue = (byte)(xColMapTemp.blue >> 8);
                            }
                        }
                        break;

                    default:
                        ImGearException.ThrowError(ImGearErrorCodes.IllegalImageFormat, "File version not supported yet.", (int)FormatTypes.XWD, (int)ic);
                        break;
                }
            }

            public override ImGearCompressions CommonCompression
            {
                get { return ImGearCompressions.None; }
            }
        }

        private class XwdFormatOptions : __n5feceb66ffc86f38d952786c
        {
            public XwdFormatOptions()
            {
            }
        }

        public XwdCodec()
        {
            p();
            Initialize();
        }

        private static int GetRowByteCount(int width, int bitsPerPixel)
        {
            return (width * bitsPerPixel + 31 & -32) >> 3;
        }

        private void ReverseBits(byte[] buffer, int offset, int length)
        {
            for (int i = 0; i < length; i++)
            {
                byte temp = buffer[offset + i];
                buffer[offset + i] = (byte)(temp >> 7 | temp << 7 |
                    ((temp >> 5) & 0x2) | ((temp << 5) & 0x40) |
                    ((temp >> 3) & 0x4) | ((temp << 3) & 0x20) |
                    ((temp >> 1) & 0x8) | ((temp << 1) & 0x10));
            }
        }

        private void DecodeBilevel(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            BilevelDib igDIB = (BilevelDib)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int outRawLength = GetRowByteCount(igDIB.Width, 1);
            byte[] inPixels = new byte[Math.Max(outRawLength, inRawLength)];
            int[] temp1 = BitLineConverter.b(igDIB.Width);
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    stream.Read(inPixels, 0, inRawLength);
                    if (header.ie.bitmap_bit_order != 1)
                        this.ReverseBits(inPixels, 0, inRawLength);
                    BitLineConverter.a(inPixels, 0, temp1, igDIB.Width);
                    igDIB.a[y] = BitLineConverter.b(temp1);
                }
            }
            catch (EndOfStreamException e)
            {
                ImGearWarning.a(ImGearErrorCodes.FileReadFailed, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.Begin);
            }
        }

        private int ShiftBits(int value, int shift)
        {
            int result;
            if (shift < 0)
                result = value << -shift;
            else
                result = value >> shift;
            return result;
        }

        private void DecodePlanar4(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RasterDib igDIB = (RasterDib)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int inBitLength = (int)header.ie.pixmap_depth;
            byte[] tt = new byte[inRawLength * inBitLength];
            if (inBitLength > 8)
                ImGearException.ThrowError(ImGearErrorCodes.InvalidImageProperties, "The image header has invalid pixmap_depth value.", (int)FormatTypes.XWD, (int)header.ie.pixmap_depth);

            int k;
            long savedFilePos = stream.Position;
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    for (k = 0; k < inBitLength; ++k)
                    {
                        stream.Seek(savedFilePos + y * inRawLength + k * inRawLength * igDIB.Height,
                            IGSeekOrigin.Begin);
                        stream.Read(tt, k * inRawLength, inRawLength);
                    }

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

                    for (int x = 0; x < igDIB.Width; x += 2)
                    {
                        p2 = p1 = 0;
                        for (k = 0; k < inBitLength; ++k)
                        {
                            p2 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit), curBit - 7 + k);
                            p1 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit - 1), curBit - 4 + k);
                        }

                        arr2[outDataIndex++] = (byte)(p2 >> 4);
                        arr2[outDataIndex++] = (byte)p1;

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
                ImGearWarning.a(ImGearErrorCodes.FileReadFailed, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.Begin);
            }
        }

        private void DecodePacked4(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RasterDib igDIB = (RasterDib)((ImGearPage)page).DIB;
            int rawLength = (int)header.ie.bytes_per_line;
            byte[] bArr = new byte[Math.Max(rawLength, GetRowByteCount(igDIB.Width, 4))];
            for (int h = 0; h < igDIB.Height; h++)
            {
                stream.Read(bArr, 0, rawLength);
                if (header.ie.bitmap_bit_order != 1)
                {
                    this.ReverseBits(bArr, 0, rawLength);
                }
                ImGearArrayRef raster = igDIB.GetRaster(h);
                BitLineConverter.g(bArr, 0, (byte[])raster.Content, raster.Offset, igDIB.Width);
            }
        }

        // Gets planar pixel data of up to 8 planes from the stream and writes one byte per pixel into the page
        private void DecodePlanar8(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RasterDib igDIB = (RasterDib)((ImGearPage)page).DIB;

            int inRawLength = (int)header.ie.bytes_per_line;
            int inBitLength = (int)header.ie.pixmap_depth;
            byte[] tt = new byte[inRawLength * inBitLength];
            if (inBitLength > 8)
                ImGearException.ThrowError(ImGearErrorCodes.InvalidImageProperties, "The image header has invalid pixmap_depth value.", (int)FormatTypes.XWD, (int)header.ie.pixmap_depth);

            int k;
            long savedFilePos = stream.Position;
            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    for (k = 0; k < inBitLength; ++k)
                    {
                        stream.Seek(savedFilePos + y * inRawLength + k * inRawLength * igDIB.Height,
                            IGSeekOrigin.Begin);
                        stream.Read(tt, k * inRawLength, inRawLength);
                    }

                    if (header.ie.byte_order != 1)
                    {
                        for (k = 0; k < inBitLength; ++k)
                        {
                            this.SwapByteOrder(header.ie.bits_per_pixel, tt, k * inRawLength, inRawLength);
                        }
                    }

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
                            p1 |= ShiftBits(tt[inRawLength * k + startByteIndex] & (1 << curBit), curBit - (inBitLength - 1 - k));
                        }

                        arr2[outDataIndex++] = (byte)p1;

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
                ImGearWarning.a(ImGearErrorCodes.FileReadFailed, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.Begin);
            }
        }

        private void ComputeMaskParams(ref COLOR_MASK_PARAM param, uint mask)
        {
            param.shift = 0;
            while (((mask >> param.shift) & 1) == 0)
            {
                param.shift = param.shift + 1;
            }

            param.Lenght = param.shift;
            while ((mask >> param.Lenght != 0) && (param.Lenght < 32))
            {
                param.Lenght = param.Lenght + 1;
            }

            param.Lenght = 8 - (param.Lenght - param.shift);
        }

        private RGB_MASK_PARAM GetRgbMaskParams(XwdHeader header)
        {
            RGB_MASK_PARAM retVal = new RGB_MASK_PARAM();
            retVal.Red.Lenght = retVal.Green.Lenght = retVal.Blue.Lenght = 0;
            retVal.Red.shift = retVal.Green.shift = retVal.Blue.shift = 0;
            retVal.Red.mask = retVal.Green.mask = retVal.Blue.mask = 0;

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

        private void DecodePacked8(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RasterDib igDIB = (RasterDib)((ImGearPage)page).DIB;

            int rawLength = (int)header.ie.bytes_per_line;
            int rowLength = Math.Min(rawLength, igDIB.Width);
            byte[] rowBuf = new byte[rawLength];

            for (int y = 0; y < igDIB.Height; ++y)
            {
                ImGearArrayRef rasterRef = igDIB.GetRaster(y);
                stream.Read(rowBuf, 0, rawLength);

                if (header.ie.bitmap_bit_order != 1)
                    this.ReverseBits(rowBuf, 0, rowLength);

                Array.Copy(rowBuf, 0, (byte[])rasterRef.Content, rasterRef.Offset, rowLength);
            }
        }

        private void ExpandMaskedPixels(RGB_MASK_PARAM masks, uint bitsPerPixel, byte[] inBuf, int inOffset, int length, byte[] outBuf, int outBufOffset)
        {
            switch (bitsPerPixel)
            {
                case 16:
                    {
                        // 16-bit
                        for (int i = 0; i < length / 2; ++i)
                        {
                            ushort pixelData = (ushort)((inBuf[inOffset + i * 2] << 8) + inBuf[inOffset + i * 2 + 1]);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Red.mask) >> masks.Red.shift) << masks.Red.Lenght);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Green.mask) >> masks.Green.shift) << masks.Green.Lenght);
                            outBuf[outBufOffset++] = (byte)(((pixelData & masks.Blue.mask) >> masks.Blue.shift) << masks.Blue.Lenght);
                        }
                    }
                    break;
                case 24:
                case 32:
                    {
                        // 24-bit, 32-bit
                        for (int i = 0; i < length / 4; ++i)
                        {
                            uint pixelData = (uint)((inBuf[inOffset + 4 * i] << 24) + (inBuf[inOffset + 4 * i + 1] << 16) + (inBuf[inOffset + 4 * i + 2] << 8) + inBuf[inOffset + 4 * i + 3]);
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Red.mask) >> masks.Red.shift << masks.Red.Lenght);
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Green.mask) >> masks.Green.shift << masks.Green.Lenght);
                            outBuf[outBufOffset++] = (byte)((pixelData & masks.Blue.mask) >> masks.Blue.shift << masks.Blue.Lenght);
                        }
                    }
                    break;
            }
        }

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
                default:
                    break;
            }
        }

        private void DecodeRgb(ImageStream stream, ImGearRasterPage page, XwdHeader header)
        {
            RasterDib igDIB = (RasterDib)((ImGearPage)page).DIB;
            RGB_MASK_PARAM rgm = GetRgbMaskParams(header);
            int outRawLength = (int)header.ie.bytes_per_line;
            byte[] inPixData = new byte[outRawLength];
            int pixelBytes = header.ie.bits_per_pixel == 16 ? 2 : 4;
            int expandLength = Math.Min(outRawLength, igDIB.Width * pixelBytes);
            int copyLength = Math.Min(outRawLength, igDIB.Width * 3);

            try
            {
                for (int y = 0; y < igDIB.Height; ++y)
                {
                    ImGearArrayRef rasterRef = igDIB.GetRaster(y);
                    stream.Read(inPixData, 0, outRawLength);

                    if (header.ie.byte_order != 1)
                        this.SwapByteOrder(header.ie.bits_per_pixel, inPixData, 0, outRawLength);

                    if (header.ie.bitmap_bit_order != 1)
                        this.ReverseBits(inPixData, 0, outRawLength);

                    if (header.ie.visual_class > 3)
                        this.ExpandMaskedPixels(rgm, header.ie.bits_per_pixel, inPixData, 0, expandLength, (byte[])rasterRef.Content, rasterRef.Offset);
                    else
                        Array.Copy(inPixData, 0, (byte[])rasterRef.Content, rasterRef.Offset, copyLength);
                }
            }
            catch (EndOfStreamException e)
            {
                ImGearWarning.a(ImGearErrorCodes.FileReadFailed, "XWD file pixel data read failed.");
            }
            finally
            {
                stream.Seek(0, IGSeekOrigin.Begin);
            }
        }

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
                case 24:
                case 32:
                    decodingAction = new RowDecoder(DecodeRgb);
                    break;
                default:
                    break;
            }
            return decodingAction;
        }

        public override ImGearRasterPage CreatePage(__n4e07408562bedb8b60ce05c1 formatHeader)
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
                        case 0:
                            header.ih = GetRowDecoder(header.ie.pixmap_format, 1);
                            imgCsSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
                            nBits[0] = 1;
                            break;
                        case 1:
                        case 2:
                            header.ih = GetRowDecoder(header.ie.pixmap_format, header.ie.pixmap_depth);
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
            retVal.DIB.ImageResolution = header.ig;
            retVal.Metadata.Child = header.a();
            return retVal;
        }

        public override bool CanBeDetected(ImageStream stream)
        {
            bool retVal = false;
            if (!stream.CheckLength(8))
                return retVal;

            XwdHeader header = new XwdHeader();
            stream.a(IGByteOrder.BigEndian);
            header.ib = (uint)stream.b9();
            header.ic = (uint)stream.b9();

            switch (header.ic)
            {
                case (uint)File_Version.X10_VERSION:
                    retVal = true;
                    break;
                case (uint)File_Version.XWD_FILE_VERSION:
                    header.ie.pixmap_format = (uint)stream.b9();
                    header.ie.pixmap_depth = (uint)stream.b9();
                    header.ie.pixmap_width = (uint)stream.b9();
                    header.ie.pixmap_height = (uint)stream.b9();
                    header.ie.x_offset = (uint)stream.b9();
                    header.ie.byte_order = (uint)stream.b9();
                    header.ie.bitmap_unit = (uint)stream.b9();
                    header.ie.bitmap_bit_order = (uint)stream.b9();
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

        public override __n4e07408562bedb8b60ce05c1 DecodeHeader(ImageStream stream, int PageNum, bool ReadMetaData,
            __n5feceb66ffc86f38d952786c frmtOptions)
        {
            XwdHeader header = new XwdHeader(); //uses this to store header data
            header.ReadHeader(stream);
            if (ReadMetaData)
            {
                header.a(new ImGearMetadataTree(ImGearMetadataFormats.XWD, (int)
                ImGearMetadataFormats.XWD));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 1,
                    header.ib, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 2,
                    header.ic, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 3,
                    header.ie.pixmap_format, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 4,
                    header.ie.pixmap_depth, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 5,
                    header.ie.pixmap_width, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 6,
                    header.ie.pixmap_height, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 7,
                    header.ie.x_offset, ImGearNativeDataTypes.UInt32, false));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 8,
                    header.ie.byte_order, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 9,
                    header.ie.bitmap_unit, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 10,
                    header.ie.bitmap_bit_order, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 11,
                    header.ie.bitmap_pad, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 12,
                    header.ie.bits_per_pixel, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 13,
                    header.ie.bytes_per_line, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 14,
                    header.ie.visual_class, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 15,
                    header.ie.red_mask, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 16,
                    header.ie.green_mask, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 17,
                    header.ie.blue_mask, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 18,
                    header.ie.bits_per_rgb, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 19,
                    header.ie.number_of_colors, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD, 20,
                    header.ie.color_map_entries, ImGearNativeDataTypes.UInt32, true));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD,
                    21, header.ie.window_width, ImGearNativeDataTypes.UInt32, false));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD,
                    22, header.ie.window_height, ImGearNativeDataTypes.UInt32, false));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD,
                    23, header.ie.window_x, ImGearNativeDataTypes.UInt32, false));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD,
                    24, header.ie.window_y, ImGearNativeDataTypes.UInt32, false));
                header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.XWD,
                    25, header.ie.window_border_width, ImGearNativeDataTypes.UInt32, false));
            }

            return header;
        }

        public override __n5feceb66ffc86f38d952786c GetOptions()
        {
            return null; //we have no options in XWD
        }

        public override int GetPageCount(ImageStream Stream, __n5feceb66ffc86f38d952786c FrmtOptions)
        {
            return 1;
        }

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

        private void ApplyMetadata(XwdHeader header, ImGearRasterPage igPage)
        {
            ImGearMetadataNode testnode = igPage.Metadata != null ? igPage.Metadata.Child : null;
            if (testnode != null && testnode is ImGearMetadataTree)
            {
                ImGearMetadataTree tree = (ImGearMetadataTree)testnode;
                if (tree.Format == ImGearMetadataFormats.XWD && tree.Tag == (int)ImGearMetadataFormats.XWD)
                {
                    foreach (ImGearMetadataNode node in tree.Children)
                    {
                        if (! (node is ImGearMetadataLeaf))
                            continue;
                        ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                        if (leaf.Format != ImGearMetadataFormats.XWD || ! (leaf.Data is uint))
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

        private void WriteData(XwdHeader header, ImGearRasterPage page, ImageStream stream, SavingParams settings)
        {
            header.ii(header, page, stream, settings);
        }

        public override void WritePage(ImGearRasterPage page, ImageStream stream, int pageNum,
                ImGearCompressions compression, ImGearSavingModes saveMode,
                ImGearSaveOptions saveOptions, __n5feceb66ffc86f38d952786c frmtOptions)
        {
            using (SavingParams settings = a(page, frmtOptions, compression, saveOptions))
            {
                if (settings == null)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.InvalidOutputFormat, "The image is incompatible with the output format and/or compression.", (int)FormatTypes.XWD, (int)compression);
                }

                XwdHeader writeDataParam = new XwdHeader();
                a(writeDataParam, page, stream, settings);
                WriteData(writeDataParam, page, stream, settings);
            }
        }

        private void Initialize()
        {
        }

        public override void DecodePixels(ImGearRasterPage igPage, ImageStream stream, __n4e07408562bedb8b60ce05c1 UniHdr)
        {
            XwdHeader header = (XwdHeader)UniHdr;
            header.ih(stream, igPage, header);
        }
    }
}
