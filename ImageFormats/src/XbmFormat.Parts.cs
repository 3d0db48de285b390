// Written for the build from its callers (XbmFormat.cs): the halves of XbmFormat that the file uses
// and no part holds: the format's identity in the format list, the header's fields, the words of the
// X bitmap's C text that the reader looks for ("height" after "#define name_", the "static" of the
// array, its "unsigned short"/"char" element type, the "0x" before each byte), and the writing of the
// pixel rows (each row as packed bits, written by WriteRow as hex items).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class XbmFormat
    {
        // The two element types of the bitmap array: X11's char, X10's short.
        internal enum XBM_Formats
        {
            Char,
            Short
        }

        public partial class XbmHeader
        {
            public int Width;
            public int Height;
            public XBM_Formats Format;
            public ImGearResolution Resolution;
        }

        internal static readonly string heightStr = "height";
        internal static readonly string markerStr = "static";
        internal static readonly string constShort = "unsigned";
        internal static readonly string constShortSigned = "short";
        internal static readonly string constChar = "char";
        internal static readonly string hex = "0x";

        // The line end written after each line of text (CR LF).
        private byte[] big;
        // Hex digit → its nibble with the bits in reverse order (X bitmaps keep the first pixel in
        // the low bit); negative for characters that are not hex digits.
        private int[] a_hex2int;

        // The XBM format's identity in the format list.
        private void Initialize()
        {
            formatId = ImGearFormats.XBM;
            formatName = "XBM";
            fullFormatName = "X Window System Bitmap";
            defaultFileExtension = "xbm";
            mimeTypeName = "image/x-xbitmap";
        }

        private void WritePixels(ImGearRasterPage page, EndianStream stream, XbmSaveOptions options, ConversionResult savingParams, XbmHeader header)
        {
            ImGearDIB dib = page.DIB;
            int bytesPerRow = (dib.Width + 7) / 8;
            byte[] row = new byte[bytesPerRow];
            int byteIteration = 0;

            for (int y = 0; y < dib.Height; y++)
            {
                ImGearArrayRef raster = savingParams.PassThrough
                    ? RasterConversion.FetchRaster(dib, y, savingParams)
                    : RasterConversion.FetchConvertedRaster(dib, y, savingParams);
                int[] runs = (int[])raster.Content;
                if (runs == null)
                    runs = PixelStorage.CreateEmptyRow(dib.Width);
                PixelStorage.UnpackRow(runs, row, 0, dib.Width);
                WriteRow(stream, row, bytesPerRow, ref byteIteration);
            }
        }
    }
}
