/*
 * Renders the text pages of a big-endian structured-field stream into 24-bit RGB raster pages.
 * DecodeHeader walks the fields up to the requested page's BEGIN_PRESENT_TEXT and stores
 * descriptor extents, the font grid and control-sequence state in a PtocaHeader. CreatePage sizes
 * the page from those extents and the screen DPI. DecodePixels then reads the stream again, passes
 * plain bytes through the code page and control sequences through ParseControls, and draws each
 * run with DrawText onto a white GDI+ bitmap that is copied into the page. The header's Ptoca
 * member and the G and Font fields carry position, font and buffer state between these calls.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class PtocaFormat : RasterFormatBase
    {
        /// <summary>
        /// Byte lookup table, installed as the default code page in DecodeHeader and whenever a
        /// font selection falls outside the grid. It holds 512 entries, but indexing with a byte,
        /// as the code here does, reaches only the first 256.
        /// </summary>
        internal static byte[] cp500 = new byte[]
        {
            0x00, 0x01, 0x02, 0x03, 0xDC, 0x09, 0xC3, 0x9F,
            0xCA, 0xB2, 0xD5, 0x0B, 0x0C, 0x0D, 0x0E, 0x0F,
            0x10, 0x11, 0x12, 0x13, 0xDB, 0xDA, 0x08, 0xC1,
            0x18, 0x19, 0xC8, 0xF2, 0x1A, 0x1D, 0x1E, 0x1F,
            0xC4, 0xB3, 0xC0, 0xD9, 0xBF, 0x0A, 0x17, 0x1B,
            0xB4, 0xC2, 0xC5, 0xB0, 0xB1, 0x05, 0x06, 0x07,
            0xCD, 0xBA, 0x16, 0xBC, 0xBB, 0xC9, 0xCC, 0x04,
            0xB9, 0xCB, 0xCE, 0xDF, 0xF4, 0xF5, 0xFE, 0x1C,
            0x20, 0xFF, 0x83, 0x84, 0x85, 0xA0, 0xC6, 0x86,
            0x87, 0xA4, 0x24, 0x2E, 0x3C, 0x28, 0x2B, 0x7C,
            0x26, 0x82, 0x88, 0x89, 0x8A, 0xA1, 0x8C, 0x8B,
            0x8D, 0xE1, 0x21, 0x9C, 0x2A, 0x29, 0x3B, 0xAA,
            0x2D, 0x2F, 0xB6, 0x8E, 0xB7, 0xB5, 0xC7, 0x8F,
            0x80, 0xA5, 0xDD, 0x2C, 0x25, 0x5F, 0x3E, 0x3F,
            0xBD, 0x90, 0xD2, 0xD3, 0xD4, 0xD6, 0xD7, 0xD8,
            0xDE, 0x60, 0x3A, 0x23, 0x40, 0x27, 0x3D, 0x22,
            0xBE, 0x61, 0x62, 0x63, 0x64, 0x65, 0x66, 0x67,
            0x68, 0x69, 0xAE, 0xAF, 0xD0, 0xEC, 0xE7, 0xF1,
            0xF8, 0x6A, 0x6B, 0x6C, 0x6D, 0x6E, 0x6F, 0x70,
            0x71, 0x72, 0xA6, 0xA7, 0x91, 0xF7, 0x92, 0xCF,
            0xE6, 0xEE, 0x73, 0x74, 0x75, 0x76, 0x77, 0x78,
            0x79, 0x7A, 0xAD, 0xA8, 0xD1, 0xED, 0xE8, 0xA9,
            0x9B, 0x5B, 0x9D, 0xFA, 0xB8, 0x15, 0x14, 0xAC,
            0xAB, 0xF3, 0x5E, 0x5D, 0x7E, 0xF9, 0xEF, 0x9E,
            0x7B, 0x41, 0x42, 0x43, 0x44, 0x45, 0x46, 0x47,
            0x48, 0x49, 0xF0, 0x93, 0x94, 0x95, 0xA2, 0xE4,
            0x7D, 0x4A, 0x4B, 0x4C, 0x4D, 0x4E, 0x4F, 0x50,
            0x51, 0x52, 0xFB, 0x96, 0x81, 0x97, 0xA3, 0x98,
            0x5C, 0xF6, 0x53, 0x54, 0x55, 0x56, 0x57, 0x58,
            0x59, 0x5A, 0xFD, 0xE2, 0x99, 0xE3, 0xE0, 0xE5,
            0x30, 0x31, 0x32, 0x33, 0x34, 0x35, 0x36, 0x37,
            0x38, 0x39, 0xFC, 0xEA, 0x9A, 0xEB, 0xE9, 0x7F,
            0x00, 0x01, 0x02, 0x03, 0x37, 0x2D, 0x2E, 0x2F,
            0x16, 0x05, 0x25, 0x0B, 0x0C, 0x0D, 0x0E, 0x0F,
            0x10, 0x11, 0x12, 0x13, 0xB6, 0xB5, 0x32, 0x26,
            0x18, 0x19, 0x1C, 0x27, 0x3F, 0x1D, 0x1E, 0x1F,
            0x40, 0x5A, 0x7F, 0x7B, 0x4A, 0x6C, 0x50, 0x7D,
            0x4D, 0x5D, 0x5C, 0x4E, 0x6B, 0x60, 0x4B, 0x61,
            0xF0, 0xF1, 0xF2, 0xF3, 0xF4, 0xF5, 0xF6, 0xF7,
            0xF8, 0xF9, 0x7A, 0x5E, 0x4C, 0x7E, 0x6E, 0x6F,
            0x7C, 0xC1, 0xC2, 0xC3, 0xC4, 0xC5, 0xC6, 0xC7,
            0xC8, 0xC9, 0xD1, 0xD2, 0xD3, 0xD4, 0xD5, 0xD6,
            0xD7, 0xD8, 0xD9, 0xE2, 0xE3, 0xE4, 0xE5, 0xE6,
            0xE7, 0xE8, 0xE9, 0xB1, 0xE0, 0xBB, 0xBA, 0x6D,
            0x79, 0x81, 0x82, 0x83, 0x84, 0x85, 0x86, 0x87,
            0x88, 0x89, 0x91, 0x92, 0x93, 0x94, 0x95, 0x96,
            0x97, 0x98, 0x99, 0xA2, 0xA3, 0xA4, 0xA5, 0xA6,
            0xA7, 0xA8, 0xA9, 0xC0, 0x4F, 0xD0, 0xBC, 0xFF,
            0x68, 0xDC, 0x51, 0x42, 0x43, 0x44, 0x47, 0x48,
            0x52, 0x53, 0x54, 0x57, 0x56, 0x58, 0x63, 0x67,
            0x71, 0x9C, 0x9E, 0xCB, 0xCC, 0xCD, 0xDB, 0xDD,
            0xDF, 0xEC, 0xFC, 0xB0, 0x5B, 0xB2, 0xBF, 0x07,
            0x45, 0x55, 0xCE, 0xDE, 0x49, 0x69, 0x9A, 0x9B,
            0xAB, 0xAF, 0x5F, 0xB8, 0xB7, 0xAA, 0x8A, 0x8B,
            0x2B, 0x2C, 0x09, 0x21, 0x28, 0x65, 0x62, 0x64,
            0xB4, 0x38, 0x31, 0x34, 0x33, 0x70, 0x80, 0x24,
            0x22, 0x17, 0x29, 0x06, 0x20, 0x2A, 0x46, 0x66,
            0x1A, 0x35, 0x08, 0x39, 0x36, 0x30, 0x3A, 0x9F,
            0x8C, 0xAC, 0x72, 0x73, 0x74, 0x0A, 0x75, 0x76,
            0x77, 0x23, 0x15, 0x14, 0x04, 0x6A, 0x78, 0x3B,
            0xEE, 0x59, 0xEB, 0xED, 0xCF, 0xEF, 0xA0, 0x8E,
            0xAE, 0xFE, 0xFB, 0xFD, 0x8D, 0xAD, 0xA1, 0xBE,
            0xCA, 0x8F, 0x1B, 0xB9, 0x3C, 0x3D, 0xE1, 0x9D,
            0x90, 0xBD, 0xB3, 0xDA, 0xFA, 0xEA, 0x3E, 0x41
        };
        /// <summary>
        /// 768 bytes read by DecodeHeader as 256 consecutive red, green, blue triples to fill the
        /// header palette; entry i starts at offset i * 3.
        /// </summary>
        internal static byte[] palette = new byte[]
        {
            0, 0, 0, 85, 0, 0, 170, 0, 0, 255, 0, 0,
            0, 36, 0, 85, 36, 0, 170, 36, 0, 255, 36, 0,
            0, 73, 0, 85, 73, 0, 170, 73, 0, 255, 73, 0,
            0, 109, 0, 85, 109, 0, 170, 109, 0, 255, 109, 0,
            0, 146, 0, 85, 146, 0, 170, 146, 0, 255, 146, 0,
            0, 182, 0, 85, 182, 0, 170, 182, 0, 255, 182, 0,
            0, 219, 0, 85, 219, 0, 170, 219, 0, 255, 219, 0,
            0, 255, 0, 85, 255, 0, 170, 255, 0, 255, 255, 0,
            0, 0, 36, 85, 0, 36, 170, 0, 36, 255, 0, 36,
            0, 36, 36, 85, 36, 36, 170, 36, 36, 255, 36, 36,
            0, 73, 36, 85, 73, 36, 170, 73, 36, 255, 73, 36,
            0, 109, 36, 85, 109, 36, 170, 109, 36, 255, 109, 36,
            0, 146, 36, 85, 146, 36, 170, 146, 36, 255, 146, 36,
            0, 182, 36, 85, 182, 36, 170, 182, 36, 255, 182, 36,
            0, 219, 36, 85, 219, 36, 170, 219, 36, 255, 219, 36,
            0, 255, 36, 85, 255, 36, 170, 255, 36, 255, 255, 36,
            0, 0, 73, 85, 0, 73, 170, 0, 73, 255, 0, 73,
            0, 36, 73, 85, 36, 73, 170, 36, 73, 255, 36, 73,
            0, 73, 73, 85, 73, 73, 170, 73, 73, 255, 73, 73,
            0, 109, 73, 85, 109, 73, 170, 109, 73, 255, 109, 73,
            0, 146, 73, 85, 146, 73, 170, 146, 73, 255, 146, 73,
            0, 182, 73, 85, 182, 73, 170, 182, 73, 255, 182, 73,
            0, 219, 73, 85, 219, 73, 170, 219, 73, 255, 219, 73,
            0, 255, 73, 85, 255, 73, 170, 255, 73, 255, 255, 73,
            0, 0, 109, 85, 0, 109, 170, 0, 109, 255, 0, 109,
            0, 36, 109, 85, 36, 109, 170, 36, 109, 255, 36, 109,
            0, 73, 109, 85, 73, 109, 170, 73, 109, 255, 73, 109,
            0, 109, 109, 85, 109, 109, 170, 109, 109, 255, 109, 109,
            0, 146, 109, 85, 146, 109, 170, 146, 109, 255, 146, 109,
            0, 182, 109, 85, 182, 109, 170, 182, 109, 255, 182, 109,
            0, 219, 109, 85, 219, 109, 170, 219, 109, 255, 219, 109,
            0, 255, 109, 85, 255, 109, 170, 255, 109, 255, 255, 109,
            0, 0, 146, 85, 0, 146, 170, 0, 146, 255, 0, 146,
            0, 36, 146, 85, 36, 146, 170, 36, 146, 255, 36, 146,
            0, 73, 146, 85, 73, 146, 170, 73, 146, 255, 73, 146,
            0, 109, 146, 85, 109, 146, 170, 109, 146, 255, 109, 146,
            0, 146, 146, 85, 146, 146, 170, 146, 146, 255, 146, 146,
            0, 182, 146, 85, 182, 146, 170, 182, 146, 255, 182, 146,
            0, 219, 146, 85, 219, 146, 170, 219, 146, 255, 219, 146,
            0, 255, 146, 85, 255, 146, 170, 255, 146, 255, 255, 146,
            0, 0, 182, 85, 0, 182, 170, 0, 182, 255, 0, 182,
            0, 36, 182, 85, 36, 182, 170, 36, 182, 255, 36, 182,
            0, 73, 182, 85, 73, 182, 170, 73, 182, 255, 73, 182,
            0, 109, 182, 85, 109, 182, 170, 109, 182, 255, 109, 182,
            0, 146, 182, 85, 146, 182, 170, 146, 182, 255, 146, 182,
            0, 182, 182, 85, 182, 182, 170, 182, 182, 255, 182, 182,
            0, 219, 182, 85, 219, 182, 170, 219, 182, 255, 219, 182,
            0, 255, 182, 85, 255, 182, 170, 255, 182, 255, 255, 182,
            0, 0, 219, 85, 0, 219, 170, 0, 219, 255, 0, 219,
            0, 36, 219, 85, 36, 219, 170, 36, 219, 255, 36, 219,
            0, 73, 219, 85, 73, 219, 170, 73, 219, 255, 73, 219,
            0, 109, 219, 85, 109, 219, 170, 109, 219, 255, 109, 219,
            0, 146, 219, 85, 146, 219, 170, 146, 219, 255, 146, 219,
            0, 182, 219, 85, 182, 219, 170, 182, 219, 255, 182, 219,
            0, 219, 219, 85, 219, 219, 170, 219, 219, 255, 219, 219,
            0, 255, 219, 85, 255, 219, 170, 255, 219, 255, 255, 219,
            0, 0, 255, 85, 0, 255, 170, 0, 255, 255, 0, 255,
            0, 36, 255, 85, 36, 255, 170, 36, 255, 255, 36, 255,
            0, 73, 255, 85, 73, 255, 170, 73, 255, 255, 73, 255,
            0, 109, 255, 85, 109, 255, 170, 109, 255, 255, 109, 255,
            0, 146, 255, 85, 146, 255, 170, 146, 255, 255, 146, 255,
            0, 182, 255, 85, 182, 255, 170, 182, 255, 255, 182, 255,
            0, 219, 255, 85, 219, 255, 170, 219, 255, 255, 219, 255,
            0, 255, 255, 85, 255, 255, 170, 255, 255, 255, 255, 255
        };
        /// <summary>
        /// Drawing surface for the bitmap being rendered. DecodePixels sets it, and DrawText reads
        /// its DPI and draws on it, so DrawText needs G set first.
        /// </summary>
        private Graphics G = null;
        /// <summary>
        /// Current font. It persists across DrawText calls and is replaced only when the header's
        /// IsFontChanged flag is set.
        /// </summary>
        private Font Font = null;

        public PtocaFormat()
        {
            InitializeFormat();
            RegisterFormat();
        }

        /// <summary>
        /// Counts pages as the number of BEGIN_PRESENT_TEXT fields. Each field starts with a 2-byte
        /// length, a 4-byte type and 2 more bytes, and the length counts those 8 bytes. Scanning
        /// stops at a length below 8 or when a read throws.
        /// </summary>
        public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
        {
            int Pages = 0;
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            try
            {
                // Ends only through the break or an exception. Running past the end of the stream
                // surfaces as a caught exception, and the count reached so far is returned.
                while (true)
                {
                    ushort Length = (ushort)stream.ReadInt16();
                    ModcaRasterFormat.MODCAMarkers Type = (ModcaRasterFormat.MODCAMarkers)(uint)stream.ReadInt32();
                    stream.ReadInt16();
                    // A length below 8 cannot cover the header just read. It is treated as the end
                    // of the data, which also keeps Length - 8 from going negative.
                    if (Length < 8)
                        break;

                    switch (Type)
                    {
                        case ModcaRasterFormat.MODCAMarkers.BEGIN_PRESENT_TEXT:
                            Pages++;
                            // Skips the field body. With Length 20, 12 bytes are skipped and the
                            // next header is read.
                            stream.Seek((long)(Length - 8), IGSeekOrigin.CURRENT);
                            break;

                        default:
                            stream.Seek((long)(Length - 8), IGSeekOrigin.CURRENT);
                            break;
                    }
                }
            }
            catch (Exception)
            {
            }
            return Pages;
        }
        /// <summary>
        /// Reports whether the next two bytes, read big-endian, equal 0x2BD3. The stream is moved
        /// back by 2, so the position is unchanged on return.
        /// </summary>
        internal bool PeekPtocaSignature(EndianStream stream)
        {
            ushort PTD = (ushort)stream.ReadInt16();
            stream.Seek(-2, IGSeekOrigin.CURRENT);
            return (PTD == 0x2BD3);
        }
        /// <summary>
        /// Draws the bytes buffered in header.Ptoca.OutputString at XPos/YPos, in black on G.
        /// Positions and font widths are treated as 1/1440-inch units and converted to pixels with
        /// the surface DPI. OutputSize is clamped to the text actually present.
        /// </summary>
        internal void DrawText(PtocaHeader header)
        {
            string lfNm = "Courier New";
            FontStyle fontStyle = FontStyle.Regular;
            float lfHeight;
            // Without a font change, the Font left by an earlier call, or the one DecodePixels
            // created, is reused.
            if (header.Ptoca.IsFontChanged)
            {
                // Looks up a grid entry only when one exists for CodedFont. Otherwise a fixed
                // 12-point Courier New is used.
                if (header.Ptoca.Grid != null && header.Ptoca.CodedFont < header.Ptoca.GridSize)
                {
                    // Maps the grid entry's FGID to a family and style. Any FGID not listed, and
                    // 416, keeps Courier New Regular.
                    switch (header.Ptoca.Grid[header.Ptoca.CodedFont].FGID)
                    {
                        case 420:
                            fontStyle = FontStyle.Bold;
                            break;
                        case 424:
                            fontStyle = FontStyle.Italic;
                            break;
                        case 428:
                            fontStyle = FontStyle.Bold | FontStyle.Italic;
                            break;
                        case 2304:
                            lfNm = "Helvetica";
                            break;
                        case 2305:
                            lfNm = "Helvetica";
                            fontStyle = FontStyle.Bold;
                            break;
                        case 2306:
                            lfNm = "Helvetica";
                            fontStyle = FontStyle.Italic;
                            break;
                        case 2307:
                            lfNm = "Helvetica";
                            fontStyle = FontStyle.Bold | FontStyle.Italic;
                            break;
                        case 2308:
                            lfNm = "Times New Roman";
                            break;
                        case 2309:
                            lfNm = "Times New Roman";
                            fontStyle = FontStyle.Bold;
                            break;
                        case 2310:
                            lfNm = "Times New Roman";
                            fontStyle = FontStyle.Italic;
                            break;
                        case 2311:
                            lfNm = "Times New Roman";
                            fontStyle = FontStyle.Bold | FontStyle.Italic;
                            break;
                        case 416:
                            break;
                    }

                    // Pixel size from the grid width: with wWidth 240 and DpiY 96, 240 * 96 / 1440
                    // gives 16 pixels.
                    lfHeight = header.Ptoca.Grid[header.Ptoca.CodedFont].wWidth * G.DpiY / 1440f;

                    Font = new Font(lfNm, lfHeight, fontStyle, GraphicsUnit.Pixel);
                }
                else
                {
                    Font = new Font("Courier New", 12, FontStyle.Regular, GraphicsUnit.Point);
                }
            }
            // Converts the position with integer arithmetic: XPos 720 at 96 DPI gives 720 * 96 /
            // 1440 = 48 pixels.
            Point pt = new Point((int)header.Ptoca.XPos * (int)G.DpiX / 1440, (int)header.Ptoca.YPos * (int)G.DpiY / 1440);
            SolidBrush brush = new SolidBrush(Color.Black);
            uint i = 0;
            // Finds the first zero byte, or the buffer end, so i is the length of the text
            // actually stored.
            for (i = 0; i < header.Ptoca.OutputString.Length && header.Ptoca.OutputString[i] != 0; i++);
            // If OutputSize says 5 but the third byte is zero, only 2 bytes are drawn. OutputSize
            // is also lowered in the header.
            header.Ptoca.OutputSize = (uint)Math.Min(i, header.Ptoca.OutputSize);
            String s = TextCodec.GetDefaultString((int)header.Ptoca.OutputSize, header.Ptoca.OutputString, 0);
            // GenericTypographic keeps GDI+ from adding its default padding around the string, so
            // the text starts at the computed point.
            G.DrawString(s, Font, brush, (float)pt.X, (float)pt.Y, StringFormat.GenericTypographic);
        }
        /// <summary>
        /// Renders every PRESENT_TEXT_DATA field, from offset 0 to the end of the stream, onto one
        /// white 24-bit bitmap the size of the page. It then copies that bitmap into page.DIB row
        /// by row. Text state in the header carries over from DecodeHeader.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
        {
            PtocaHeader hdr = (PtocaHeader)header;
            Bitmap BMP = new Bitmap(page.DIB.Width, page.DIB.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            // Sets the shared surface that DrawText uses for all runs in this call.
            G = Graphics.FromImage(BMP);
            G.Clear(Color.White);
            G.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
            G.PageUnit = GraphicsUnit.Pixel;
            // Starting font until a font change makes DrawText build another one.
            Font = new Font("Courier New", 24, FontStyle.Regular, GraphicsUnit.Document);
            // Reading restarts at the beginning regardless of where DecodeHeader left the stream.
            // Fields for every page are walked, since BEGIN_PRESENT_TEXT is only skipped here.
            stream.Seek(0, IGSeekOrigin.BEGIN);
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            try
            {
                do
                {
                    ushort Length = (ushort)stream.ReadInt16();
                    ModcaRasterFormat.MODCAMarkers Type = (ModcaRasterFormat.MODCAMarkers)(uint)stream.ReadInt32();
                    stream.ReadInt16();
                    if (Length < 8)
                        break;
                    switch (Type)
                    {
                        case ModcaRasterFormat.MODCAMarkers.BEGIN_PRESENT_TEXT:
                            stream.Seek((long)(Length - 8), IGSeekOrigin.CURRENT);
                            break;

                        // Walks the field body byte by byte. Bytes that start with the signature
                        // go to ParseControls, which returns how many bytes it accounted for.
                        // Every other byte is translated through CodePage and appended to the text
                        // buffer.
                        case ModcaRasterFormat.MODCAMarkers.PRESENT_TEXT_DATA:
                            for (ushort i = 0; i < Length - 8; )
                            {
                                bool bCheck = PeekPtocaSignature(stream);
                                // Flushes buffered text before it reaches the 256-byte capacity
                                // given in DecodeHeader, and before a control sequence, so that
                                // text already collected is drawn at the position in force before
                                // the controls change it.
                                if (hdr.Ptoca.OutputSize >= 256 || (bCheck && hdr.Ptoca.OutputSize > 0))
                                {
                                    DrawText(hdr);
                                    hdr.Ptoca.OutputSize = 0;
                                    Array.Clear(hdr.Ptoca.OutputString, 0, hdr.Ptoca.OutputString.Length);
                                }

                                if (bCheck)
                                    i += (ushort)ParseControls(stream, hdr, Length - 8 - i);
                                else
                                {
                                    byte read = (byte)stream.ReadByte();
                                    // The raw byte indexes the current code page, and the
                                    // looked-up byte is what is stored and later drawn.
                                    hdr.Ptoca.OutputString[hdr.Ptoca.OutputSize] = hdr.Ptoca.CodePage[read];
                                    hdr.Ptoca.OutputSize++;
                                    i++;
                                }
                            }
                            // Draws any text still buffered when the field ends, so a run never
                            // crosses into the next field.
                            if (hdr.Ptoca.OutputSize != 0)
                            {
                                DrawText(hdr);
                                hdr.Ptoca.OutputSize = 0;
                            }
                            break;

                        default:
                            stream.Seek((long)(Length - 8), IGSeekOrigin.CURRENT);
                            break;
                    }
                } while (stream.BaseIO.Position < stream.BaseIO.Length);
            }
            catch (EndOfStreamException)
            {
            }
            // Converts the drawn bitmap into a raster page, then copies its rows one at a time
            // into the caller's page DIB, starting at column 0.
            ImGearRasterPage temp = PageConverter.ConvertBitmapToPage(BMP);
            ImGearDIB DIB = page.DIB;
            for (int i = 0; i < temp.DIB.Height; i++)
                DIB.UpdateRowFrom(0, i, temp.DIB.GetRowCopy(0, i, temp.DIB.Width));
        }

        /// <summary>
        /// Reads 14 bytes of descriptor: two 1-byte bases, two 2-byte unit values, two 3-byte
        /// big-endian extents and 2 bytes of flags. Both extents are scaled by Factor.
        /// </summary>
        internal void ReadDescriptor(EndianStream stream, PtocaHeader header)
        {
            header.Ptoca.PtocaDescr.XPBase = (byte)stream.ReadByte();
            header.Ptoca.PtocaDescr.YPBase = (byte)stream.ReadByte();
            header.Ptoca.PtocaDescr.XPUnitVl = (ushort)stream.ReadInt16();
            header.Ptoca.PtocaDescr.YPUnitVl = (ushort)stream.ReadInt16();
            byte[] xp = stream.ReadBytes(3);
            // Assembles a 24-bit big-endian value: bytes 00 2F A0 give 0x2FA0 = 12192.
            header.Ptoca.PtocaDescr.XpExtent = (uint)(xp[0] << 16) | (uint)(xp[1] << 8) | (uint)(xp[2]);
            // Scales by the option Factor and truncates to uint. With Factor 0.5, 12192 becomes
            // 6096, and a Factor of 0 makes the extent 0.
            header.Ptoca.PtocaDescr.XpExtent = (uint)(header.Ptoca.PtocaDescr.XpExtent * header.Ptoca.Factor);
            byte[] yp = stream.ReadBytes(3);
            header.Ptoca.PtocaDescr.YpExtent = (uint)(yp[0] << 16) | (uint)(yp[1] << 8) | (uint)(yp[2]);
            header.Ptoca.PtocaDescr.YpExtent = (uint)(header.Ptoca.PtocaDescr.YpExtent * header.Ptoca.Factor);
            header.Ptoca.PtocaDescr.TextFlags = stream.ReadInt16();
        }
        /// <summary>
        /// Parses one run of control sequences starting at the signature and updates position,
        /// margin, baseline, font and text state in the header. Some sequences draw text directly.
        /// It returns the sum of the sequences' length bytes Len. The two signature bytes skipped
        /// before an unchained sequence are not part of that sum.
        /// </summary>
        internal uint ParseControls(EndianStream stream, PtocaHeader header, int len)
        {
            uint res = 0;
            bool bFirst = false;
            // Keeps going while the total is below len, and either on the first pass or after a
            // sequence with a nonzero length. A zero length ends the run.
            for (byte Len = 0; (res < len) && (res == 0 && Len == 0 || Len > 0); res += Len)
            {
                // bFirst false means the next sequence must be introduced by the signature again.
                // If it is absent, parsing stops and the stream is left where it is.
                if (!bFirst)
                {
                    if (!PeekPtocaSignature(stream))
                        break;
                    stream.Seek(2, IGSeekOrigin.CURRENT);
                }
                // Offset of the length byte. The seek at the bottom uses it to land exactly Len
                // bytes later, however much a case has read.
                long read = stream.Position;
                Len = (byte)stream.ReadByte();
                // A zero length is not consumed. The stream goes back to the length byte so the
                // caller sees it again.
                if (Len == 0)
                {
                    stream.Seek(read, IGSeekOrigin.BEGIN);
                    break;
                }
                byte type1 = (byte)stream.ReadByte();
                // Set for every type. The even codes listed below clear it, so the following
                // sequence needs the signature again. Odd codes and unlisted types leave it set,
                // and the next byte is read directly as a length.
                bFirst = true;
                switch (type1)
                {
                    case 0xC0:
                    case 0xC1:
                        if (type1 == 0xC0)
                            bFirst = false;
                        ushort IM_Delta = (ushort)stream.ReadInt16();
                        // The 2-byte delta is used only if it is at most 32767, i.e. non-negative
                        // as a signed value. It is scaled by Factor; with Factor 1, 720 stays 720.
                        if (IM_Delta <= short.MaxValue)
                            header.Ptoca.InlineMargin = (uint)(IM_Delta * header.Ptoca.Factor);
                        break;

                    case 0xC2:
                        bFirst = false;
                        break;

                    case 0xC4:
                        bFirst = false;
                        break;

                    case 0xC6:
                    case 0xC7:
                        if (type1 == 0xC6)
                            bFirst = false;
                        ushort IA_Delta = (ushort)stream.ReadInt16();
                        if (IA_Delta <= short.MaxValue)
                            header.Ptoca.XPos = (uint)(IA_Delta * header.Ptoca.Factor);
                        break;

                    case 0xC8:
                    case 0xC9:
                        if (type1 == 0xC8)
                            bFirst = false;
                        ushort AID_Delta = (ushort)stream.ReadInt16();
                        if (AID_Delta <= short.MaxValue)
                            header.Ptoca.XPos += (uint)(AID_Delta * header.Ptoca.Factor);
                        break;

                    case 0xD0:
                    case 0xD1:
                        if (type1 == 0xD0)
                            bFirst = false;
                        ushort BID_Delta = (ushort)stream.ReadInt16();
                        if (BID_Delta <= short.MaxValue)
                            header.Ptoca.BaselineInc = (int)(BID_Delta * header.Ptoca.Factor);
                        break;

                    case 0xD2:
                    case 0xD3:
                        if (type1 == 0xD2)
                            bFirst = false;
                        ushort BA_Delta = (ushort)stream.ReadInt16();
                        if (BA_Delta <= short.MaxValue)
                            header.Ptoca.YPos = (uint)(BA_Delta * header.Ptoca.Factor);
                        break;

                    case 0xD4:
                    case 0xD5:
                        if (type1 == 0xD4)
                            bFirst = false;
                        ushort ABI_Delta = (ushort)stream.ReadInt16();
                        if (ABI_Delta <= short.MaxValue)
                            header.Ptoca.YPos += (uint)(ABI_Delta * header.Ptoca.Factor);
                        break;

                    case 0xD8:
                    case 0xD9:
                        if (type1 == 0xD8)
                            bFirst = false;
                        // Line break: returns to the inline margin and moves YPos down by
                        // BaselineInc.
                        header.Ptoca.XPos = header.Ptoca.InlineMargin;
                        header.Ptoca.YPos = (uint)(header.Ptoca.YPos + header.Ptoca.BaselineInc);
                        break;

                    case 0xF6:
                    case 0xF7:
                        if (type1 == 0xF6)
                            bFirst = false;
                        ushort SO_Delta = (ushort)stream.ReadInt16();
                        if (SO_Delta <= short.MaxValue)
                        {
                            // Accumulates the scaled value into Orient and marks the font as
                            // changed, so the next DrawText rebuilds Font.
                            header.Ptoca.Orient += (int)(SO_Delta * header.Ptoca.Factor);
                            header.Ptoca.IsFontChanged = true;
                        }
                        break;

                    case 0xDA:
                    case 0xDB:
                        if (type1 == 0xDA)
                            bFirst = false;
                        // Reads Len - 4 bytes of text when the stream has them. Since Len is a
                        // byte, at most 251 bytes are copied, which fits the 256-byte buffer.
                        // Otherwise the buffer is zeroed, though OutputSize is not changed.
                        if ((Len - 4) > 0 && stream.CheckLength(stream.Position + Len - 4))
                        {
                            byte[] text = stream.ReadBytes((int)(Len - 4));
                            Array.Copy(text, header.Ptoca.OutputString, text.Length);
                            header.Ptoca.OutputSize = (uint)text.Length;
                        }
                        else
                            Array.Clear(header.Ptoca.OutputString, 0, header.Ptoca.OutputString.Length);
                        // Translates through CodePage only when CodedFont is 0, 1 or 2. Otherwise
                        // the bytes are drawn as read.
                        if (header.Ptoca.CodedFont <= 2)
                        {
                            for (int i = 0; i < header.Ptoca.OutputSize; i++)
                                header.Ptoca.OutputString[i] = header.Ptoca.CodePage[header.Ptoca.OutputString[i]];
                        }
                        if (header.Ptoca.OutputSize != 0)
                        {
                            DrawText(header);
                            header.Ptoca.OutputSize = 0;
                        }
                        break;

                    case 0xEE:
                    case 0xEF:
                        if (type1 == 0xEE)
                            bFirst = false;
                        ushort RPS_Length = (ushort)stream.ReadInt16();
                        if (RPS_Length <= short.MaxValue && Len > 6)
                        {
                            // Reads Len - 6 bytes of text, without code page translation, and
                            // draws them repeatedly at the same position, since nothing here
                            // advances XPos.
                            byte[] text = stream.ReadBytes(Len - 6);
                            Array.Copy(text, header.Ptoca.OutputString, text.Length);
                            header.Ptoca.OutputSize = (uint)text.Length;
                            if (header.Ptoca.OutputSize != 0)
                            {
                                // Draws ceil(RPS_Length / (Len - 6)) times: with RPS_Length 10 and
                                // Len 9, i takes 0, 3, 6 and 9, giving 4 draws.
                                for (int i = 0; i < RPS_Length; i += Len - 6)
                                    DrawText(header);
                            }
                        }
                        break;

                    case 0xF8:
                    case 0xF9:
                        if (type1 == 0xF8)
                            bFirst = false;
                        break;

                    case 0xE4:
                    case 0xE5:
                    case 0xE6:
                    case 0xE7:
                        if (type1 == 0xE4)
                            bFirst = false;
                        if (type1 == 0xE6)
                            bFirst = false;
                        break;

                    case 0x74:
                    case 0x75:
                        if (type1 == 0x74)
                            bFirst = false;
                        // Reads two parameter bytes that are not stored. The closing seek would
                        // skip them anyway.
                        stream.ReadInt16();
                        break;

                    case 0x80:
                    case 0x81:
                        if (type1 == 0x80)
                            bFirst = false;
                        break;

                    case 0xF0:
                    case 0xF1:
                        if (type1 == 0xF0)
                            bFirst = false;
                        // Selects a font slot. Outside the grid, the default table is restored as
                        // the code page. Inside it, the font is marked for rebuild, and DrawText
                        // then uses Grid[CodedFont].
                        header.Ptoca.CodedFont = (byte)stream.ReadByte();
                        if (header.Ptoca.GridSize <= header.Ptoca.CodedFont)
                            header.Ptoca.CodePage = cp500;
                        else
                            header.Ptoca.IsFontChanged = true;
                        break;

                    case 0xF2:
                    case 0xF3:
                        if (type1 == 0xF2)
                            bFirst = false;
                        break;

                    case 0xF4:
                    case 0xF5:
                        if (type1 == 0xF4)
                            bFirst = false;
                        break;

                    case 0x72:
                    case 0x73:
                        if (type1 == 0x72)
                            bFirst = false;
                        break;

                    case 0x76:
                    case 0x77:
                        if (type1 == 0x76)
                            bFirst = false;
                        break;

                    case 0x78:
                    case 0x79:
                        if (type1 == 0x78)
                            bFirst = false;
                        break;

                    // These types only advance past their Len bytes, and bFirst stays set.
                    case 0x7A:
                        break;
                    case 0x7B:
                        break;
                    case 0x7C:
                        break;
                    case 0x7D:
                        break;
                    case 0x7E:
                        break;
                    case 0x7F:
                        break;
                    case 0xC3:
                        break;
                    case 0xC5:
                        break;
                    case 0xCA:
                        break;
                    case 0xCB:
                        break;
                    case 0xCC:
                        break;
                    case 0xCD:
                        break;
                    case 0xCE:
                        break;
                    case 0xCF:
                        break;
                    case 0xD6:
                        break;
                    case 0xD7:
                        break;
                    case 0xDC:
                        break;
                    case 0xDD:
                        break;
                    case 0xDE:
                        break;
                    case 0xDF:
                        break;
                    case 0xE0:
                        break;
                    case 0xE1:
                        break;
                    case 0xE2:
                        break;
                    case 0xE3:
                        break;
                    case 0xE8:
                        break;
                    case 0xE9:
                        break;
                    case 0xEA:
                        break;
                    case 0xEB:
                        break;
                    case 0xEC:
                        break;
                    case 0xED:
                        break;
                }
                // Repositions by the declared length, so parameter bytes a case did not read are
                // skipped.
                stream.Seek(read + Len, IGSeekOrigin.BEGIN);
            }
            return res;
        }

        /// <summary>
        /// Reads repeating groups of a font-map field until len bytes are counted or a group length
        /// below 6 appears. Each group has a 2-byte length and a 4-byte type. FQN_TRIPLET groups
        /// append one entry to Grid; other groups are skipped.
        /// </summary>
        internal void ReadFontGrid(EndianStream stream, PtocaHeader header, int len)
        {
            int i = 0;
            while (i < len)
            {
                ushort Length = (ushort)stream.ReadInt16();
                if (Length < 6)
                    break;
                // Counts the whole group before it is parsed, so the loop condition checks against
                // the declared lengths.
                i += Length;

                ModcaRasterFormat.MODCAMarkers Type = (ModcaRasterFormat.MODCAMarkers)(uint)stream.ReadInt32();

                switch (Type)
                {
                    case ModcaRasterFormat.MODCAMarkers.FQN_TRIPLET:
                        // The array grows in steps of 5: when GridSize is 0, 5, 10 and so on, a
                        // new array of GridSize + 5 is made and the old entries are copied. A
                        // GridSize of 5 gives an array of 10.
                        if ((header.Ptoca.GridSize % 5) == 0)
                        {
                            if (header.Ptoca.Grid == null)
                                header.Ptoca.Grid = new PTOGrid[header.Ptoca.GridSize + 5];
                            else
                            {
                                PTOGrid[] temp = header.Ptoca.Grid;
                                header.Ptoca.Grid = new PTOGrid[header.Ptoca.GridSize + 5];
                                temp.CopyTo(header.Ptoca.Grid, 0);
                            }
                        }
                        // Reads four 2-byte values. Together with the 6 header bytes that makes
                        // the 14 subtracted in the skip below.
                        header.Ptoca.Grid[header.Ptoca.GridSize].GCSGID = (ushort)stream.ReadInt16();
                        header.Ptoca.Grid[header.Ptoca.GridSize].CPGID = (ushort)stream.ReadInt16();
                        header.Ptoca.Grid[header.Ptoca.GridSize].FGID = (ushort)stream.ReadInt16();
                        header.Ptoca.Grid[header.Ptoca.GridSize].wWidth = (ushort)(stream.ReadInt16());
                        // Scales the width by Factor and truncates it to 16 bits. DrawText later
                        // turns it into a pixel height.
                        header.Ptoca.Grid[header.Ptoca.GridSize].wWidth = (ushort)(header.Ptoca.Grid[header.Ptoca.GridSize].wWidth * header.Ptoca.Factor);
                        header.Ptoca.GridSize++;
                        stream.Seek(Length - 14, IGSeekOrigin.CURRENT);
                        break;

                    default:
                        stream.Seek(Length - 6, IGSeekOrigin.CURRENT);
                        break;
                }
            }
        }

        /// <summary>
        /// Sets up fresh text state, then walks structured fields from the current position. It
        /// reads page descriptors, text descriptors with their controls, and font maps. It stops at
        /// the BEGIN_PRESENT_TEXT of page pageNum, or when a field length is below 8. It then
        /// derives the size, palette, resolution and optional metadata.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            PtocaOptions opts = (PtocaOptions)frmtOptions;
            PtocaHeader hdr = new PtocaHeader();
            // Every scaled value in the header (extents, positions, deltas, font widths) is
            // multiplied by this Factor.
            hdr.Ptoca.Factor = opts.Factor;
            // A 256-byte buffer. DecodePixels flushes at 256 to stay inside it.
            hdr.Ptoca.OutputString = new byte[256];
            hdr.Ptoca.CodePage = cp500;
            hdr.Ptoca.Color = System.Drawing.Color.FromArgb(0, 0, 0);
            hdr.Ptoca.IsFontChanged = false;
            int pageNo = 0;
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            bool fLoop = true;
            ModcaRasterFormat.MODCAMarkers Type;
            do
            {
                ushort Length = (ushort)stream.ReadInt16();
                Type = (ModcaRasterFormat.MODCAMarkers)(uint)stream.ReadInt32();
                stream.ReadInt16();
                if (Length < 8)
                    break;

                // Start of the field body. The seek at the end of the loop returns to it so that
                // each field is skipped by exactly Length - 8, whatever a handler read.
                long fp = stream.Position;

                switch (Type)
                {
                    case ModcaRasterFormat.MODCAMarkers.PAGE_DESCRIPTOR_PGD:
                        ReadDescriptor(stream, hdr);
                        break;

                    case ModcaRasterFormat.MODCAMarkers.BEGIN_PRESENT_TEXT:
                        // Earlier BEGIN_PRESENT_TEXT fields are counted in pageNo. A pageNum of 0
                        // stops at the first one, and pageNum 2 stops at the third. The break here
                        // leaves only the switch; fLoop ends the do-while after the seek.
                        if (pageNum == 0 || pageNum == pageNo)
                        {
                            fLoop = false;
                            break;
                        }
                        pageNo++;
                        break;

                    case ModcaRasterFormat.MODCAMarkers.PRESENTATION_TEXT_DATA_DESCRIPTOR_PTD_F2:
                        ReadDescriptor(stream, hdr);
                        // Controls after the descriptor are parsed with the whole field length as
                        // the limit, which sets the starting position, margin and font for later
                        // rendering.
                        ParseControls(stream, hdr, Length);
                        break;

                    case ModcaRasterFormat.MODCAMarkers.MAP_CODED_FONT:
                        ReadFontGrid(stream, hdr, Length);
                        break;
                }
                stream.Seek(fp + Length - 8, IGSeekOrigin.BEGIN);
            } while (fLoop);
            // Casts the scaled extents to 16 bits. Values above 32767 do not keep their magnitude.
            hdr.Ptoca.Width = (short)hdr.Ptoca.PtocaDescr.XpExtent;
            hdr.Ptoca.Height = (short)hdr.Ptoca.PtocaDescr.YpExtent;
            // Fills all 256 palette entries from the three-bytes-per-entry table.
            hdr.Palette = new ImGearRGBQuad[256];
            for (int i = 0; i < 256; i++)
            {
                int i3 = i * 3;
                hdr.Palette[i].Red = palette[i3];
                hdr.Palette[i].Green = palette[i3 + 1];
                hdr.Palette[i].Blue = palette[i3 + 2];
            }
            // Declares no absolute resolution. CreatePage uses the screen DPI for sizing instead.
            hdr.Ptoca.Res = new ImGearResolution(ImGearResolutionUnits.NO_ABS);
            if (readMetaData)
            {
                // Records width and height as 16-bit metadata leaves under tags 1001 and 1002.
                hdr.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearPTOCA, 8);
                hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPTOCA,
                    1001, hdr.Ptoca.Width, ImGearNativeDataTypes.INT16, false));
                hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPTOCA,
                    1002, hdr.Ptoca.Height, ImGearNativeDataTypes.INT16, false));
            }
            return hdr;
        }

        /// <summary>
        /// Builds a one-item list holding a single RGB pixel format description. It passes the list
        /// to RasterConversion.PrepareForSave and returns that call's result unchanged.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            ArrayList args = new ArrayList();
            args.Add(new Codecs.PixelFormat(ImGearColorSpaceIDs.RGB, 1, 0, null));
            ConversionResult res = RasterConversion.PrepareForSave(page, args, saveOptions, allocateBuffers);
            return res;
        }

        /// <summary>
        /// Needs at least 5 bytes. Bytes 0 and 1 are ignored, and bytes 2 to 4 must read D3 A8 9B
        /// or D3 A8 A8.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            if (!stream.CheckLength(5))
                return false;
            byte[] Signature = stream.ReadBytes(5);
            return ((Signature[2] == 0xD3) && (Signature[3] == 0xA8) && (Signature[4] == 0x9B))
                || ((Signature[2] == 0xD3) && (Signature[3] == 0xA8) && (Signature[4] == 0xA8));
        }

        /// <summary>
        /// Sizes the raster page from the header extents, converted to pixels with the DPI of a
        /// GDI+ surface. The page uses three 8-bit channels, and the resolution and metadata are
        /// copied from the header.
        /// </summary>
        public override ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            // The 10-by-10 bitmap exists only to obtain DpiX and DpiY. It and its Graphics are
            // disposed once the values are read.
            Bitmap TempBitmap = new Bitmap(10, 10, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            Graphics G = Graphics.FromImage(TempBitmap);
            G.Clear(Color.White);
            float dx = G.DpiX;
            float dy = G.DpiY;
            TempBitmap.Dispose();
            G.Dispose();
            PtocaHeader PtocaHeader = (PtocaHeader)header;
            int[] bps = new int[] { 8, 8, 8 };
            // Each extent becomes extent × DPI / 1440, rounded by adding 0.5 before truncation.
            // 12240 at 96 DPI gives 816.5, which truncates to 816.
            ImGearRasterPage page =
                new ImGearRasterPage(
                (short)(dy * PtocaHeader.Ptoca.Width / 1440f + 0.5), (short)(dx * PtocaHeader.Ptoca.Height / 1440f + 0.5),
                new ImGearColorSpace(ImGearColorSpaceIDs.RGB), bps, false);
            page.DIB.ImageResolution = PtocaHeader.Ptoca.Res;
            page.Metadata.Child = header.Metadata;
            return page;
        }

        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum,
            ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
        }

        /// <summary>
        /// Decoding options. The single Factor field scales every unit value read from the stream.
        /// Left at its default of 0, every scaled value becomes zero.
        /// </summary>
        internal class PtocaOptions : Codecs.FormatOptions
        {
            internal float Factor;

            public PtocaOptions()
            {
            }
        }

        /// <summary>
        /// Header passed from DecodeHeader to CreatePage and DecodePixels. Its Ptoca member is
        /// changed in place while text is parsed and drawn, so state carries from header decoding
        /// into rendering.
        /// </summary>
        public class PtocaHeader : FormatInfoBase
        {
            public PTOCAHeader Ptoca;

            /// <summary>
            /// Reports no compression for this format.
            /// </summary>
            public override ImGearCompressions CommonCompression { get { return ImGearCompressions.NONE; } }

            public PtocaHeader()
            {
            }
        }
    }
}
