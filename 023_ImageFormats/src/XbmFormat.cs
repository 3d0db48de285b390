using System;
using System.IO;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class XbmFormat : RasterFormatBase
    {
        public partial class XbmHeader : FormatHeader
        {
            public XbmHeader()
            {
                Resolution = new ImGearResolution();
                Resolution.Units = ImGearResolutionUnits.DotsPerInch;
                Resolution.XNumerator = Resolution.YNumerator = 300;
                Resolution.XDenominator = Resolution.YDenominator = 1;
            }

            int ReadNumber(ImageStream igStream)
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

            int ReadDefine(ImageStream igStream, string MarkerStr)
            {
                int value = 0;
                if (XbmFormat.FindMarker(igStream, MarkerStr, 0) == true)
                    value = ReadNumber(igStream);

                return value;
            }

            public void Read(ImageStream stream)
            {
                this.Width = ReadDefine(stream, "width");
                this.Height = ReadDefine(stream, XbmFormat.heightStr);

                if (this.Height <= 0 || this.Width <= 0)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.NoMoreData, "Image height or width is not greater than 0.");
                }

                XbmFormat.FindMarker(stream, XbmFormat.markerStr, 0);
                ulong shortEndPos = (ulong)stream.Position;
                if (XbmFormat.FindMarker(stream, XbmFormat.constShort, XbmFormat.constShort.Length + SAFE_LENGTH_AFTER_MARKER))
                    shortEndPos = (ulong)stream.Position;

                stream.Seek((long)shortEndPos, IGSeekOrigin.Begin);

                if (XbmFormat.FindMarker(stream, XbmFormat.constShortSigned, XbmFormat.constShortSigned.Length + SAFE_LENGTH_AFTER_MARKER) == true)
                {
                    this.Format = XBM_Formats.Short;
                }
                else
                {
                    stream.Seek((long)shortEndPos, IGSeekOrigin.Begin);
                    if (XbmFormat.FindMarker(stream, XbmFormat.constChar, XbmFormat.constChar.Length + SAFE_LENGTH_AFTER_MARKER) == true)
                    {
                        this.Format = XBM_Formats.Char;
                    }
                }

                this.SetPalette(new ImGearRGBQuad[2]);                   // declare a 2entries palette
                this.GetPalette()[0].Red = this.GetPalette()[0].Green = this.GetPalette()[0].Blue = 255;
                this.GetPalette()[1].Red = this.GetPalette()[1].Green = this.GetPalette()[1].Blue = 0;
            }

            public override ImGearCompressions CommonCompression
            {
                get
                {
                    return ImGearCompressions.None;
                }
            }
        }

        public class XbmSaveOptions : FormatOptions
        {
            public XbmSaveOptions()
            {
            }
        }

        const int SAFE_LENGTH_AFTER_MARKER = 5; //'#' + ' ' + int(" "or'\n')
        const int BYTE_SIZE = 8;
        const int ROW_LENGTH_BITS = 31;

        public XbmFormat()
        {
            big = new byte[] { 13, 10 };
            a_hex2int = new int[] { -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -2, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -2, -3, -3, -3, 0, 8, 4, 12, 2, 10, 6, 14, 1, 9, -3, -3, -3, -3, -3, -3, -3, 5, 13, 3, 11, 7, 15, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, 5, 13, 3, 11, 7, 15, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -1, -3, -3, -3, -3, -2, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3, -3 };
            this.Initialize();
        }

        public static bool FindMarker(ImageStream igStream, string MarkerStr, int untilPos)
        {
            bool FoundMarker = false;
            byte[] buffer = new byte[MarkerStr.Length];

            bool b_seek_until = (untilPos != 0);

            igStream.Read(buffer, 1, buffer.Length - 1);

            if (b_seek_until == true)
                untilPos -= (buffer.Length - 1);

            string str;
            do
            {
                for (int i = 0; i < buffer.Length - 1; i++)
                    buffer[i] = buffer[i + 1];

                buffer[buffer.Length - 1] = igStream.ReadByte();

                str = AsciiConverter.BytesToString(MarkerStr.Length, buffer, 0);
                if (str.CompareTo(MarkerStr) == 0)
                    FoundMarker = true;

                if (b_seek_until == true)
                {
                    untilPos--;
                    if (untilPos == 0)
                        break;
                }

            } while (FoundMarker == false && igStream.Position < igStream.Length - 1);

            if (igStream.Position == igStream.Length - 1)
            {
                ImGearException.ThrowError(ImGearErrorCodes.NoMoreData, "Cant find marker in the header");
            }

            return FoundMarker;
        }

        public override FormatOptions GetOptions()
        {
            XbmSaveOptions opt = new XbmSaveOptions();
            return opt;
        }

        public override int GetPageCount(ImageStream Stream, FormatOptions FrmtOptions)
        {
            return 1;
        }

        public override SavingParams PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            XbmSaveOptions xbmOptions = (XbmSaveOptions)frmtOptions;

            ArrayList saveObjectParams = new ArrayList();
            saveObjectParams.Add(new ColorSpaceDescriptor(ImGearColorSpaceIDs.OneBit, 1, 0, null));
            return SavingParamsBuilder.Build(page, saveObjectParams, saveOptions, allocateBuffers);
        }

        void WriteString(ImageStream igStream, string str)
        {
            byte[] buffer = AsciiConverter.StringToBytes(str);
            igStream.Write(buffer);
        }

        void WriteHeader(ImGearRasterPage Page, ImageStream igStream)
        {
            byte[] wordBytes;

            string widthStr = "#define Xbitmap_width ";
            WriteString(igStream, widthStr);
            wordBytes = AsciiConverter.IntToBytes(Page.DIB.Width);
            igStream.Write(wordBytes);
            igStream.Write(big);

            string heightStr = "#define Xbitmap_height ";
            WriteString(igStream, heightStr);
            wordBytes = AsciiConverter.IntToBytes(Page.DIB.Height);
            igStream.Write(wordBytes);
            igStream.Write(big);

            string openBracketStr = "static unsigned char Xbitmap_bits[] = {";
            WriteString(igStream, openBracketStr);
            igStream.Write(big);
        }

        void WriteHexByte(ImageStream igStream, byte b)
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

            igStream.WriteByte(High);
            igStream.WriteByte(Low);
        }

        void WriteByteItem(ImageStream igStream, byte val)
        {
            this.WriteString(igStream, hex);
            this.WriteHexByte(igStream, val);
            this.WriteString(igStream, ",");
        }

        void WriteRow(ImageStream igStream, byte[] bytes, int bytCntInRow, ref int byteItteration)
        {
            int j = 0;
            while (j < bytCntInRow)
            {
                if (byteItteration == 0)
                {
                    byte b = 32;    // space
                    igStream.WriteByte(b);
                }
                WriteByteItem(igStream, bytes[j]);
                if (byteItteration == 16)
                {
                    byteItteration = 0;
                    igStream.Write(big);
                }
                j++;
                byteItteration++;
            }
        }

        public override void WritePage(ImGearRasterPage Page, ImageStream Stream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
        {
            ImGearDIB dib = Page.DIB;
            XbmSaveOptions options = (XbmSaveOptions)frmtOptions;

            using (SavingParams objparams = base.GetSavingParams(Page, frmtOptions, Compression, saveOptions))
            {
                if (objparams == null)
                    ImGearException.ThrowError(ImGearErrorCodes.UnsupportedConversion, "The image is incompatible with the output format and/or compression.",
                            43, (int)Compression);

                XbmFormat.XbmHeader pUniHeader = new XbmFormat.XbmHeader();

                WriteHeader(Page, Stream);
                WritePixels(Page, Stream, options, objparams, pUniHeader);

                Stream.Seek(-1, IGSeekOrigin.Current); // wash out last ","
                WriteString(Stream, "};");
                Stream.Write(big);
            }
        }

        public override ImGearRasterPage CreatePage(FormatHeader formatHeader)
        {
            XbmHeader UniHeader = (XbmHeader)formatHeader;
            ImGearRasterPage Page = null;
            int[] output_colors = null;

            output_colors = new int[] { 1 };
            Page = new ImGearRasterPage(UniHeader.Width, UniHeader.Height, 
                new ImGearColorSpace(ImGearColorSpaceIDs.OneBit), output_colors, false);
            Page.DIB.ImageResolution = UniHeader.Resolution;
            Page.Metadata.Child = (ImGearMetadataNode)UniHeader.GetMetadata();

            return Page;
        }

        public override bool CanBeDetected(ImageStream igStream)
        {
            bool bRetVal = false;
            int length = 50;
            byte[] buffer = new byte[length];              // minimum length of file
            ByteArrayUtil.Fill(buffer, 0);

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

        public override FormatHeader DecodeHeader(ImageStream igStream, int PageNum, bool ReadMetaData, FormatOptions frmtOptions)
        {
            XbmHeader UniHeader = new XbmHeader();
            UniHeader.Read(igStream);

            if (ReadMetaData == true)
            {
                UniHeader.SetMetadata(new ImGearMetadataTree(
                    ImGearMetadataFormats.Unknown, (int)ImGearMetadataFormats.Unknown));
            }

            return UniHeader;
        }

        private static int GetRowBytes(int w, int h)
        {
            return (((w * h + ROW_LENGTH_BITS) & (~ROW_LENGTH_BITS)) >> 3);
        }

        byte ReadHexByte(ImageStream igStream)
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

        void ReadRow(ImageStream igStream, int bytLen, XbmHeader xbmUniHdr, byte[] bytes)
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

        public override void DecodePixels(ImGearRasterPage igPage, ImageStream igStream, FormatHeader UniHdr)
        {
            XbmHeader xbmUniHdr = (XbmHeader)UniHdr;
            BilevelDib dib = (BilevelDib)igPage.DIB;
            int byt;
            if (dib.Width % 8 == 0)
                byt = dib.Width / 8;
            else
                byt = dib.Width / 8 + 1;

            int prgByt = GetRowBytes(dib.Width, 1);
            byte[] prg = new byte[prgByt];

            int[] colors = BitLineConverter.AllocateByte2BitRow(dib.Width);

            try
            {
                for (int row = 0; row < dib.Height; row++)
                {
                    this.ReadRow(igStream, byt, xbmUniHdr, prg);
                    BitLineConverter.PrepackBinaryRow(prg, 0, colors, dib.Width);

                    dib.RowData[row] = BitLineConverter.AllocRow(colors);
                }
            }
            catch (EndOfStreamException cEOSe)
            {
                ImGearWarning.ThrowWarning(ImGearErrorCodes.ErrorInReading, "XBM file pixel data read failed.");
            }
            finally
            {
                igStream.Seek(0, IGSeekOrigin.Begin);
            }
        }
    }
}
