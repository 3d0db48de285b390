// Written for the build from its callers (XwdCodec.cs): the halves of XwdCodec that the file uses and
// no part holds: the format's identity; the X11 window dump header (XWDFileHeader: 25 big-endian
// 32-bit fields, then the window name up to header_size, then the colour map entries) as the reader
// reads it; the row decoder and row writer delegates; the colour mask parameters; the saving layouts;
// and the writing: the header (Z pixmap, most significant byte and bit first, rows padded to 32 bits;
// true colour as 32-bit pixels with 8-bit masks), the colour map, and the rows by the writers that
// GetRowWriter picks (1, 4, 8 bits packed or in planes, 24-bit colour).
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class XwdCodec
    {
        private delegate void RowDecoder(EndianStream stream, ImGearRasterPage page, XwdHeader header);
        private delegate void PaletteRowDecoder(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings);

        private enum File_Version : uint
        {
            X10_VERSION = 6,
            XWD_FILE_VERSION = 7
        }

        [Flags]
        private enum DoColorFlags
        {
            DoRed = 1,
            DoGreen = 2,
            DoBlue = 4
        }

        private struct X11_COLOR_MAP
        {
            public uint entry_number;
            public ushort red;
            public ushort green;
            public ushort blue;
            public int flags;
            public int padding;
        }

        private struct XWD_FILE_HEADER
        {
            public uint pixmap_format;
            public uint pixmap_depth;
            public uint pixmap_width;
            public uint pixmap_height;
            public uint x_offset;
            public uint byte_order;
            public uint bitmap_unit;
            public uint bitmap_bit_order;
            public uint bitmap_pad;
            public uint bits_per_pixel;
            public uint bytes_per_line;
            public uint visual_class;
            public uint red_mask;
            public uint green_mask;
            public uint blue_mask;
            public uint bits_per_rgb;
            public uint number_of_colors;
            public uint color_map_entries;
            public uint window_width;
            public uint window_height;
            public uint window_x;
            public uint window_y;
            public uint window_border_width;
        }

        private struct COLOR_MASK_PARAM
        {
            public int shift;
            public int Lenght;
            public int mask;
        }

        private struct RGB_MASK_PARAM
        {
            public COLOR_MASK_PARAM Red;
            public COLOR_MASK_PARAM Green;
            public COLOR_MASK_PARAM Blue;
        }

        private partial class XwdHeader
        {
            // header_size, file_version, the other header fields, the resolution, the row decoder
            // chosen by CreatePage and the row writer chosen by WriteHeader.
            internal uint ib;
            internal uint ic;
            internal XWD_FILE_HEADER ie;
            internal ImGearResolution ig;
            internal RowDecoder ih;
            internal PaletteRowDecoder ii;

            internal void WriteTo(EndianStream stream, ConversionResult settings, ImGearRasterPage page)
            {
                stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
                stream.WriteUInt32(ib);
                stream.WriteUInt32(ic);
                stream.WriteUInt32(ie.pixmap_format);
                stream.WriteUInt32(ie.pixmap_depth);
                stream.WriteUInt32(ie.pixmap_width);
                stream.WriteUInt32(ie.pixmap_height);
                stream.WriteUInt32(ie.x_offset);
                stream.WriteUInt32(ie.byte_order);
                stream.WriteUInt32(ie.bitmap_unit);
                stream.WriteUInt32(ie.bitmap_bit_order);
                stream.WriteUInt32(ie.bitmap_pad);
                stream.WriteUInt32(ie.bits_per_pixel);
                stream.WriteUInt32(ie.bytes_per_line);
                stream.WriteUInt32(ie.visual_class);
                stream.WriteUInt32(ie.red_mask);
                stream.WriteUInt32(ie.green_mask);
                stream.WriteUInt32(ie.blue_mask);
                stream.WriteUInt32(ie.bits_per_rgb);
                stream.WriteUInt32(ie.number_of_colors);
                stream.WriteUInt32(ie.color_map_entries);
                stream.WriteUInt32(ie.window_width);
                stream.WriteUInt32(ie.window_height);
                stream.WriteUInt32(ie.window_x);
                stream.WriteUInt32(ie.window_y);
                stream.WriteUInt32(ie.window_border_width);
                if (ie.color_map_entries > 0)
                    WriteColorMap(stream, settings, page);
            }
        }

        // The XWD format's identity in the format list.
        private void RegisterFormat()
        {
            formatId = ImGearFormats.XWD;
            formatName = "XWD";
            fullFormatName = "X Window Dump";
            defaultFileExtension = "xwd";
            mimeTypeName = "image/x-xwindowdump";
        }

        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            ArrayList formats = new ArrayList();
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
            formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
            return RasterConversion.PrepareForSave(page, formats, saveOptions, allocateBuffers);
        }

        private void WriteHeader(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            int[] depths = settings.ChannelDepths ?? page.DIB.ChannelDepths;
            int depth = 0;
            foreach (int channelDepth in depths)
                depth += channelDepth;
            bool trueColor = depths.Length >= 3;
            int bitsPerPixel = trueColor ? 32 : depth;
            ImGearRGBQuad[] palette = settings.ColorSpaceAttribs.Palette;

            header.ib = 100;
            header.ic = (uint)File_Version.XWD_FILE_VERSION;
            header.ie.pixmap_format = 2;
            header.ie.pixmap_depth = (uint)(trueColor ? 24 : depth);
            header.ie.pixmap_width = (uint)page.DIB.Width;
            header.ie.pixmap_height = (uint)page.DIB.Height;
            header.ie.byte_order = 1;
            header.ie.bitmap_unit = 32;
            header.ie.bitmap_bit_order = 1;
            header.ie.bitmap_pad = 32;
            header.ie.bits_per_pixel = (uint)bitsPerPixel;
            header.ie.bytes_per_line = (uint)GetRowByteCount(page.DIB.Width, bitsPerPixel);
            header.ie.visual_class = trueColor ? 4u : 3u;
            if (trueColor)
            {
                header.ie.red_mask = 0xFF0000;
                header.ie.green_mask = 0xFF00;
                header.ie.blue_mask = 0xFF;
            }
            header.ie.bits_per_rgb = 8;
            header.ie.number_of_colors = (uint)(trueColor || palette == null ? 0 : palette.Length);
            header.ie.color_map_entries = header.ie.number_of_colors;
            ApplyMetadata(header, page);

            header.ii = GetRowWriter(trueColor ? 24 : depth, header.ie.pixmap_format);
            header.WriteTo(stream, settings, page);
        }

        private static ImGearArrayRef FetchRow(ImGearRasterPage page, int y, ConversionResult settings)
        {
            return settings.PassThrough
                ? RasterConversion.FetchRaster(page.DIB, y, settings)
                : RasterConversion.FetchConvertedRaster(page.DIB, y, settings);
        }

        // 4-bit pixels packed two to a byte, high nibble first, to one byte a pixel.
        private static void UnpackNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
        {
            for (int x = 0; x < count; x++)
            {
                int value = source[sourceOffset + x / 2];
                target[targetOffset + x] = (byte)((x & 1) == 0 ? value >> 4 : value & 0x0F);
            }
        }

        // 1-bit rows.
        private void c(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            byte[] row = new byte[header.ie.bytes_per_line];
            for (int y = 0; y < page.DIB.Height; y++)
            {
                int[] runs = (int[])FetchRow(page, y, settings).Content ?? PixelStorage.CreateEmptyRow(page.DIB.Width);
                Array.Clear(row, 0, row.Length);
                PixelStorage.UnpackRow(runs, row, 0, page.DIB.Width);
                stream.WriteBytes(row);
            }
        }

        // 4-bit rows, two pixels a byte.
        private void d(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            byte[] row = new byte[header.ie.bytes_per_line];
            for (int y = 0; y < page.DIB.Height; y++)
            {
                ImGearArrayRef raster = FetchRow(page, y, settings);
                byte[] data = (byte[])raster.Content;
                Array.Clear(row, 0, row.Length);
                for (int x = 0; x < page.DIB.Width; x++)
                    row[x / 2] |= (byte)((x & 1) == 0 ? (data[raster.Offset + x] & 0x0F) << 4 : data[raster.Offset + x] & 0x0F);
                stream.WriteBytes(row);
            }
        }

        // 8-bit rows, one pixel a byte.
        private void e(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            byte[] row = new byte[header.ie.bytes_per_line];
            for (int y = 0; y < page.DIB.Height; y++)
            {
                ImGearArrayRef raster = FetchRow(page, y, settings);
                Array.Clear(row, 0, row.Length);
                Array.Copy((byte[])raster.Content, raster.Offset, row, 0, page.DIB.Width);
                stream.WriteBytes(row);
            }
        }

        // Rows in bit planes (XY pixmap), the most significant plane first, as DecodePlanar4 and
        // DecodePlanar8 read them.
        private void WritePlanes(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings, int depth)
        {
            int bytesPerLine = (int)header.ie.bytes_per_line;
            for (int plane = 0; plane < depth; plane++)
            {
                int bit = depth - 1 - plane;
                byte[] row = new byte[bytesPerLine];
                for (int y = 0; y < page.DIB.Height; y++)
                {
                    ImGearArrayRef raster = FetchRow(page, y, settings);
                    byte[] data = (byte[])raster.Content;
                    Array.Clear(row, 0, row.Length);
                    for (int x = 0; x < page.DIB.Width; x++)
                        if (((data[raster.Offset + x] >> bit) & 1) != 0)
                            row[x / 8] |= (byte)(0x80 >> (x & 7));
                    stream.WriteBytes(row);
                }
            }
        }

        private void f(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            WritePlanes(header, page, stream, settings, 4);
        }

        private void g(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            WritePlanes(header, page, stream, settings, 8);
        }

        // Colour rows as 32-bit pixels: a zero byte, then red, green, blue.
        private void h(XwdHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult settings)
        {
            byte[] row = new byte[header.ie.bytes_per_line];
            for (int y = 0; y < page.DIB.Height; y++)
            {
                ImGearArrayRef raster = FetchRow(page, y, settings);
                byte[] data = (byte[])raster.Content;
                Array.Clear(row, 0, row.Length);
                for (int x = 0; x < page.DIB.Width; x++)
                {
                    row[x * 4 + 1] = data[raster.Offset + x * 3];
                    row[x * 4 + 2] = data[raster.Offset + x * 3 + 1];
                    row[x * 4 + 3] = data[raster.Offset + x * 3 + 2];
                }
                stream.WriteBytes(row);
            }
        }
    }
}
