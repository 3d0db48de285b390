/*
 * Reads and writes a text bitmap format: `#define` lines give the width and height, followed by a
 * C-style array of hex byte items. On read, `CanBeDetected` checks the first 50 bytes,
 * `DecodeHeader` scans the text with `FindMarker` for the dimensions and the element type,
 * `CreatePage` builds a 1-bit indexed page, and `DecodePixels` parses hex items row by row into
 * run-length rows. On write, the page is converted to 1-bit indexed, then the header, the pixel
 * items and the closing brace are written in that order. Reading relies on the stream position:
 * each marker search starts where the previous one stopped.
 */
using System;
using System.IO;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class XbmFormat : RasterFormatBase
    {
        public partial class XbmHeader : FormatInfoBase
        {
            /// <summary>
            /// Read never changes the resolution, so every decoded page gets 300 by 300 dots per
            /// inch.
            /// </summary>
            public XbmHeader()
            {
                Resolution = new ImGearResolution();
                Resolution.Units = ImGearResolutionUnits.INCHES;
                Resolution.XNumerator = Resolution.YNumerator = 300;
                Resolution.XDenominator = Resolution.YDenominator = 1;
            }

            /// <summary>
            /// Skips to the first decimal digit, then keeps accumulating bytes strictly between ')'
            /// and '@' as digits. The byte that ends the number is consumed. Example: "  12\n"
            /// skips the spaces, takes '1', makes 12 from '2', and stops on the newline.
            /// </summary>
            int ReadNumber(EndianStream igStream)
            {
                int value = 0;
                byte t;

                do
                {
                    t = igStream.ReadByte();
                    if (t >= '0' && t <= '9') break;
                }
                while (igStream.Position < igStream.Length - 1);

                value = (int)(t - '0');

                do
                {
                    t = igStream.ReadByte();
                    if (t > ')' && t < '@')
                        value = value * 10 + (int)(t - '0');
                }
                while (t > ')' && t < '@' && igStream.Position < igStream.Length - 1);

                return value;
            }

            /// <summary>
            /// Returns 0 when the marker is not found, which makes Read reject the header.
            /// FindMarker can also throw first if it reaches the end of the stream.
            /// </summary>
            int ReadDefine(EndianStream igStream, string MarkerStr)
            {
                int value = 0;
                if (XbmFormat.FindMarker(igStream, MarkerStr, 0) == true)
                    value = ReadNumber(igStream);

                return value;
            }

            /// <summary>
            /// Width must be searched before height, because each search continues from where the
            /// last one left the stream.
            /// </summary>
            public void Read(EndianStream stream)
            {
                this.Width = ReadDefine(stream, "width");
                this.Height = ReadDefine(stream, XbmFormat.heightStr);

                if (this.Height <= 0 || this.Width <= 0)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "Image height or width is not greater than 0.");
                }

                // Remembers the position after markerStr and, if constShort follows within a short
                // window, the position after it. Both element-type probes restart from that point.
                XbmFormat.FindMarker(stream, XbmFormat.markerStr, 0);
                ulong shortEndPos = (ulong)stream.Position;
                if (XbmFormat.FindMarker(stream, XbmFormat.constShort, XbmFormat.constShort.Length + SAFE_LENGTH_AFTER_MARKER))
                    shortEndPos = (ulong)stream.Position;

                stream.Seek((long)shortEndPos, IGSeekOrigin.BEGIN);

                // If neither the signed-short nor the char marker is found within its window,
                // Format keeps whatever default the header already has.
                if (XbmFormat.FindMarker(stream, XbmFormat.constShortSigned, XbmFormat.constShortSigned.Length + SAFE_LENGTH_AFTER_MARKER) == true)
                {
                    this.Format = XBM_Formats.Short;
                }
                else
                {
                    stream.Seek((long)shortEndPos, IGSeekOrigin.BEGIN);
                    if (XbmFormat.FindMarker(stream, XbmFormat.constChar, XbmFormat.constChar.Length + SAFE_LENGTH_AFTER_MARKER) == true)
                    {
                        this.Format = XBM_Formats.Char;
                    }
                }

                // Entry 0 is white and entry 1 is black.
                this.Palette = new ImGearRGBQuad[2];                   // declare a 2entries palette
                this.Palette[0].Red = this.Palette[0].Green = this.Palette[0].Blue = 255;
                this.Palette[1].Red = this.Palette[1].Green = this.Palette[1].Blue = 0;
            }

            public override ImGearCompressions CommonCompression
            {
                get
                {
                    return ImGearCompressions.NONE;
                }
            }
        }

        /// <summary>
        /// Carries no settings. GetOptions returns it, and WritePage and PrepareSavingParams cast
        /// the options back to this type.
        /// </summary>
        public class XbmSaveOptions : Codecs.FormatOptions
        {
            public XbmSaveOptions()
            {
            }
        }

        /// <summary>
        /// Extra bytes allowed past a marker's own length when FindMarker searches with a limit.
        /// </summary>
        const int SAFE_LENGTH_AFTER_MARKER = 5; //'#' + ' ' + int(" "or'\n')
        const int BYTE_SIZE = 8;
        /// <summary>
        /// Used as a rounding mask in GetRowBytes, so row buffers are padded to a multiple of 32
        /// bits.
        /// </summary>
        const int ROW_LENGTH_BITS = 31;

        public XbmFormat()
        {
            // big is written after each header line, after every 16 pixel items, and after the
            // closing brace. a_hex2int is indexed directly by the raw character bytes in
            // ReadHexByte.
            big = new byte[] { 13, 10 };
            a_hex2int = new int[] { -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -2, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -3, -3, -3, 0, 8, 4, 12, 2, 10, 6, 14, 1, 9, -3, -3, -3, -3, -3, -3, -3, 5, 13, 3, 11, 7, 15, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, 5, 13, 3, 11, 7, 15, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -1, -3, -3, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3 };
            this.Initialize();
        }

        /// <summary>
        /// Slides a window the length of MarkerStr over the stream one byte at a time, comparing
        /// the decoded text with MarkerStr. On success the stream sits just past the match. A
        /// nonzero untilPos caps the total bytes read. Example: a 5-character marker with untilPos
        /// 10 pre-reads 4 bytes, leaving 6 more attempts. If the stream position ends at Length -
        /// 1, it throws, whether or not the marker matched.
        /// </summary>
        public static bool FindMarker(EndianStream igStream, string MarkerStr, int untilPos)
        {
            bool FoundMarker = false;
            byte[] buffer = new byte[MarkerStr.Length];

            bool b_seek_until = (untilPos != 0);

            // Pre-fills all but the last slot, so the first loop pass shifts in one byte and
            // completes the window.
            igStream.Read(buffer, 1, buffer.Length - 1);

            if (b_seek_until == true)
                untilPos -= (buffer.Length - 1);

            string str;
            do
            {
                for (int i = 0; i < buffer.Length - 1; i++)
                    buffer[i] = buffer[i + 1];

                buffer[buffer.Length - 1] = igStream.ReadByte();

                str = TextCodec.GetDefaultString(MarkerStr.Length, buffer, 0);
                if (str.CompareTo(MarkerStr) == 0)
                    FoundMarker = true;

                if (b_seek_until == true)
                {
                    untilPos--;
                    if (untilPos == 0)
                        break;
                }

            } while (FoundMarker == false && igStream.Position < igStream.Length - 1);

            // A marker can only be found while at least one byte remains after it; reaching the
            // last byte is treated as an incomplete header.
            if (igStream.Position == igStream.Length - 1)
            {
                ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "Cant find marker in the header");
            }

            return FoundMarker;
        }

        public override Codecs.FormatOptions GetOptions()
        {
            XbmSaveOptions opt = new XbmSaveOptions();
            return opt;
        }

        public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
        {
            return 1;
        }

        /// <summary>
        /// Requests a 1-bit indexed pixel format, so any page is converted to two palette colours
        /// before writing.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            XbmSaveOptions xbmOptions = (XbmSaveOptions)frmtOptions;

            ArrayList saveObjectParams = new ArrayList();
            saveObjectParams.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
            return RasterConversion.PrepareForSave(page, saveObjectParams, saveOptions, allocateBuffers);
        }

        void WriteString(EndianStream igStream, string str)
        {
            byte[] buffer = TextCodec.GetDefaultBytes(str);
            igStream.WriteBytes(buffer);
        }

        /// <summary>
        /// Writes the width define, the height define and the array opening, each followed by big.
        /// The numbers come from TextCodec.GetIntBytes.
        /// </summary>
        void WriteHeader(ImGearRasterPage Page, EndianStream igStream)
        {
            byte[] wordBytes;

            string widthStr = "#define Xbitmap_width ";
            WriteString(igStream, widthStr);
            wordBytes = TextCodec.GetIntBytes(Page.DIB.Width);
            igStream.WriteBytes(wordBytes);
            igStream.WriteBytes(big);

            string heightStr = "#define Xbitmap_height ";
            WriteString(igStream, heightStr);
            wordBytes = TextCodec.GetIntBytes(Page.DIB.Height);
            igStream.WriteBytes(wordBytes);
            igStream.WriteBytes(big);

            string openBracketStr = "static unsigned char Xbitmap_bits[] = {";
            WriteString(igStream, openBracketStr);
            igStream.WriteBytes(big);
        }

        /// <summary>
        /// Reverses the bit order: inv starts at 255, and each zero bit i of b clears bit 7 - i.
        /// Example: 0x01 becomes 0x80 and is written as "80". The nibbles come out as lowercase hex
        /// digits, high nibble first.
        /// </summary>
        void WriteHexByte(EndianStream igStream, byte b)
        {
            int i;
            byte inv = 255;
            for (i = 0; i < BYTE_SIZE; i++)
            {
                if ((b & (1 << i)) == 0)
                    inv = (byte)(inv ^ (1 << (BYTE_SIZE - i - 1)));
            }

            byte High = (byte)((inv & 0xF0) >> 4);
            if (High < 10)
                High = (byte)('0' + High);
            else
                High = (byte)('a' + High - 10);

            byte Low = (byte)((inv & 0x0F));
            if (Low < 10)
                Low = (byte)('0' + Low);
            else
                Low = (byte)('a' + Low - 10);

            igStream.WriteByteValue(High);
            igStream.WriteByteValue(Low);
        }

        /// <summary>
        /// Each item is the hex prefix, two digits and a comma, so the last character of the stream
        /// is always a comma.
        /// </summary>
        void WriteByteItem(EndianStream igStream, byte val)
        {
            this.WriteString(igStream, hex);
            this.WriteHexByte(igStream, val);
            this.WriteString(igStream, ",");
        }

        /// <summary>
        /// byteItteration is shared across rows, so line breaks follow the item count, not image
        /// rows. Trace from 0: a space is written only when the counter is 0. After the item where
        /// the counter is 16, it resets and big is written, then the increment makes it 1. The
        /// first text line therefore holds 17 items; later lines break every 16 items with no
        /// leading space.
        /// </summary>
        void WriteRow(EndianStream igStream, byte[] bytes, int bytCntInRow, ref int byteItteration)
        {
            int j = 0;
            while (j < bytCntInRow)
            {
                if (byteItteration == 0)
                {
                    byte b = 32;    // space
                    igStream.WriteByteValue(b);
                }
                WriteByteItem(igStream, bytes[j]);
                if (byteItteration == 16)
                {
                    byteItteration = 0;
                    igStream.WriteBytes(big);
                }
                j++;
                byteItteration++;
            }
        }

        public override void WritePage(ImGearRasterPage Page, EndianStream Stream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            ImGearDIB dib = Page.DIB;
            XbmSaveOptions options = (XbmSaveOptions)frmtOptions;

            using (ConversionResult objparams = base.GetSavingParams(Page, frmtOptions, Compression, saveOptions))
            {
                if (objparams == null)
                    ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.",
                            43, (int)Compression);

                XbmFormat.XbmHeader pUniHeader = new XbmFormat.XbmHeader();

                WriteHeader(Page, Stream);
                WritePixels(Page, Stream, options, objparams, pUniHeader);

                // Steps back one byte so "};" overwrites the trailing comma left by the last item.
                // This needs at least one item to have been written.
                Stream.Seek(-1, IGSeekOrigin.CURRENT); // wash out last ","
                WriteString(Stream, "};");
                Stream.WriteBytes(big);
            }
        }

        public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
        {
            XbmHeader UniHeader = (XbmHeader)formatHeader;
            ImGearRasterPage Page = null;
            int[] output_colors = null;

            output_colors = new int[] { 1 };
            // One bit per pixel in an indexed colour space, sized from the decoded header.
            Page = new ImGearRasterPage(UniHeader.Width, UniHeader.Height, 
                new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), output_colors, false);
            Page.DIB.ImageResolution = UniHeader.Resolution;
            Page.Metadata.Child = (ImGearMetadataNode)UniHeader.Metadata;

            return Page;
        }

        /// <summary>
        /// Accepts only when the stream is longer than 50 bytes and starts with "#define" plus a
        /// space or tab. It then skips whitespace and moves i past the following name. The name
        /// must end in "_width" with a non-whitespace character before the underscore. Example:
        /// "#define foo_width 8" leaves i after "foo_width", where the checks match.
        /// </summary>
        public override bool CanBeDetected(EndianStream igStream)
        {
            bool bRetVal = false;
            int length = 50;
            byte[] buffer = new byte[length];              // minimum length of file
            Array.Clear(buffer, 0, buffer.Length);

            if (igStream.Length > length)
            {
                igStream.Read(buffer, 0, buffer.Length);
                if (buffer[0] == '#' && buffer[1] == 'd' && buffer[2] == 'e' && buffer[3] == 'f' &&
                    buffer[4] == 'i' && buffer[5] == 'n' && buffer[6] == 'e' &&
                    (buffer[7] == ' ' || buffer[7] == '\x09'))
                {
                    int i = 7;
                    while (i < buffer.Length && (buffer[i] == ' ' || buffer[i] == '\x09')) i++;
                    while (i < buffer.Length && (buffer[i] != ' ' && buffer[i] != '\x09')) i++;
                    if (buffer[i - "x_width".Length] != ' ' && buffer[i - "x_width".Length] != '\x09' &&
                        buffer[i - "xwidth".Length] == '_' && buffer[i - "width".Length] == 'w' &&
                        buffer[i - "idth".Length] == 'i' && buffer[i - "dth".Length] == 'd' &&
                        buffer[i - "th".Length] == 't' && buffer[i - "h".Length] == 'h')
                    {
                        bRetVal = true;
                    }
                }
            }
            return bRetVal;
        }

        public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
        {
            XbmHeader UniHeader = new XbmHeader();
            UniHeader.Read(igStream);

            // The metadata tree is created empty; Read gathers nothing else for it.
            if (ReadMetaData == true)
            {
                UniHeader.Metadata = new ImGearMetadataTree(
                    ImGearMetadataFormats.ImGearXBM, (int)ImGearMetadataFormats.ImGearXBM);
            }

            return UniHeader;
        }

        /// <summary>
        /// Rounds w * h bits up to a multiple of 32 and converts to bytes. Example: w = 10, h = 1
        /// gives (10 + 31) &amp; ~31 = 32 bits, so 4 bytes.
        /// </summary>
        private static int GetRowBytes(int w, int h)
        {
            return (((w * h + ROW_LENGTH_BITS) & (~ROW_LENGTH_BITS)) >> 3);
        }

        /// <summary>
        /// The first character's table value goes to the low nibble and the second's to the high
        /// nibble. Table entries are cast to byte, so negative entries become 16 or more. The
        /// result stays 0 only when both characters map to such values.
        /// </summary>
        byte ReadHexByte(EndianStream igStream)
        {
            byte b = 0;
            byte b1 = igStream.ReadByte();
            byte b2 = igStream.ReadByte();
            byte high = (byte)a_hex2int[b1];
            byte low = (byte)a_hex2int[b2];

            if (high < 16 || low < 16)
                b = (byte)((low << 4) | high);

            return b;
        }

        /// <summary>
        /// Each item is located by searching for the hex prefix. In Short format one item fills two
        /// bytes, the second only if the buffer has room. Example: width 20 needs 3 bytes and the
        /// buffer holds 4, so two short items fill all 4 bytes. The loop stops early if no prefix
        /// is found.
        /// </summary>
        void ReadRow(EndianStream igStream, int bytLen, XbmHeader xbmUniHdr, byte[] bytes)
        {
            int curByt = 0;
            int limit = Math.Min(bytLen, bytes.Length);
            while (curByt < limit)
            {
                bool bStart = FindMarker(igStream, XbmFormat.hex, 0);
                if (bStart == false) break;

                bytes[curByt++] = this.ReadHexByte(igStream);

                if (xbmUniHdr.Format == XBM_Formats.Short)
                {
                    byte second = this.ReadHexByte(igStream);
                    if (curByt < bytes.Length)
                        bytes[curByt++] = second;
                }
            }
        }

        public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
        {
            XbmHeader xbmUniHdr = (XbmHeader)UniHdr;
            RunLengthDib dib = (RunLengthDib)igPage.DIB;
            int byt;
            // byt is the number of bytes carrying pixels, rounded up from width / 8. prg is
            // larger, padded to 32 bits by GetRowBytes.
            if (dib.Width % 8 == 0)
                byt = dib.Width / 8;
            else
                byt = dib.Width / 8 + 1;

            int prgByt = GetRowBytes(dib.Width, 1);
            byte[] prg = new byte[prgByt];

            int[] colors = PixelStorage.CreateRowBuffer(dib.Width);

            try
            {
                for (int row = 0; row < dib.Height; row++)
                {
                    this.ReadRow(igStream, byt, xbmUniHdr, prg);
                    PixelStorage.a(prg, 0, colors, dib.Width);

                    // Each row is stored as runs rather than raw bits.
                    dib.RowRuns[row] = PixelStorage.CompactRow(colors);
                }
            }
            catch (EndOfStreamException cEOSe)
            {
                ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "XBM file pixel data read failed.");
            }
            finally
            {
                // Rewinds the stream to its start whether or not decoding succeeded.
                igStream.Seek(0, IGSeekOrigin.BEGIN);
            }
        }
    }
}
