// Part of the stand-in for the vendor PDF generator (see Generator.cs): lays the sections out on pages and writes the
// PDF file (images as JPEG XObjects, text in the standard Helvetica font).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Text;

namespace Aspose.Pdf.Generator
{
    internal class PdfFileWriter
    {
        private const float Margin = 72f;
        private const float FontSize = 10f;
        private const float LineHeight = 12f;

        private class Page
        {
            public float Width, Height;
            public StringBuilder Content = new StringBuilder();
            public List<int> Images = new List<int>();
        }

        private class EmbeddedImage
        {
            public int Width, Height;
            public byte[] Jpeg;
        }

        private readonly List<Page> m_Pages = new List<Page>();
        private readonly List<EmbeddedImage> m_Images = new List<EmbeddedImage>();
        private Page m_Page;
        private float m_Y;

        public void AddSection(Section section)
        {
            NewPage(section.PageInfo);
            foreach (Paragraph paragraph in section.Paragraphs)
            {
                if (paragraph is Image)
                    AddImage((Image)paragraph, section.PageInfo);
                else if (paragraph is Text)
                    AddText(((Text)paragraph).Content ?? string.Empty, section.PageInfo);
            }
        }

        private void NewPage(PageInfo info)
        {
            m_Page = new Page { Width = info.PageWidth, Height = info.PageHeight };
            m_Pages.Add(m_Page);
            m_Y = m_Page.Height - Margin;
        }

        private void AddImage(Image image, PageInfo info)
        {
            EmbeddedImage embedded = LoadImage(image.ImageInfo);
            float width = image.ImageInfo.FixWidth > 0 ? image.ImageInfo.FixWidth
                : image.ImageWidth > 0 ? image.ImageWidth : embedded.Width;
            float height = width * embedded.Height / embedded.Width;
            float areaWidth = m_Page.Width - 2 * Margin;
            float areaHeight = m_Page.Height - 2 * Margin;
            float scale = Math.Min(1f, Math.Min(areaWidth / width, areaHeight / height));
            width *= scale;
            height *= scale;
            if (m_Y - height < Margin && m_Y < m_Page.Height - Margin)
                NewPage(info);

            float x = Margin;
            if (image.ImageInfo.Alignment == AlignmentType.Center)
                x = Margin + (areaWidth - width) / 2;
            else if (image.ImageInfo.Alignment == AlignmentType.Right)
                x = m_Page.Width - Margin - width;
            m_Y -= height;

            m_Images.Add(embedded);
            m_Page.Images.Add(m_Images.Count);
            m_Page.Content.AppendFormat(CultureInfo.InvariantCulture, "q {0:0.##} 0 0 {1:0.##} {2:0.##} {3:0.##} cm /Im{4} Do Q\n",
                width, height, x, m_Y, m_Images.Count);
        }

        private static EmbeddedImage LoadImage(ImageInfo info)
        {
            byte[] data;
            if (info.ImageStream != null)
            {
                MemoryStream ms = new MemoryStream();
                info.ImageStream.CopyTo(ms);
                data = ms.ToArray();
            }
            else
                data = File.ReadAllBytes(info.File);

            using (System.Drawing.Image source = System.Drawing.Image.FromStream(new MemoryStream(data)))
            {
                // The image is read as the type it is declared to be: data of another type is not accepted.
                if (!source.RawFormat.Equals(ToImageFormat(info.ImageFileType)))
                    throw new InvalidDataException("The image " + info.File + " is not of type " + info.ImageFileType + ".");

                using (Bitmap rgb = new Bitmap(source.Width, source.Height, PixelFormat.Format24bppRgb))
                using (MemoryStream jpeg = new MemoryStream())
                {
                    using (Graphics g = Graphics.FromImage(rgb))
                    {
                        g.Clear(Color.White);
                        g.DrawImage(source, 0, 0, source.Width, source.Height);
                    }
                    rgb.Save(jpeg, ImageFormat.Jpeg);
                    return new EmbeddedImage { Width = source.Width, Height = source.Height, Jpeg = jpeg.ToArray() };
                }
            }
        }

        private static ImageFormat ToImageFormat(ImageFileType type)
        {
            switch (type)
            {
                case ImageFileType.Bmp: return ImageFormat.Bmp;
                case ImageFileType.Gif: return ImageFormat.Gif;
                case ImageFileType.Tiff: return ImageFormat.Tiff;
                default: return ImageFormat.Jpeg;
            }
        }

        private void AddText(string content, PageInfo info)
        {
            // Helvetica's average glyph is about half the font size wide.
            int perLine = Math.Max(1, (int)((m_Page.Width - 2 * Margin) / (FontSize * 0.5f)));
            foreach (string rawLine in content.Replace("\r\n", "\n").Split('\n'))
            {
                string line = rawLine;
                do
                {
                    string part = line.Length > perLine ? line.Substring(0, perLine) : line;
                    line = line.Substring(part.Length);
                    if (m_Y - LineHeight < Margin)
                        NewPage(info);
                    m_Y -= LineHeight;
                    m_Page.Content.AppendFormat(CultureInfo.InvariantCulture, "BT /F1 {0:0.##} Tf {1:0.##} {2:0.##} Td ({3}) Tj ET\n",
                        FontSize, Margin, m_Y, Escape(part));
                } while (line.Length > 0);
            }
        }

        private static string Escape(string s)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in s)
            {
                if (c == '(' || c == ')' || c == '\\')
                    sb.Append('\\').Append(c);
                else if (c < 32 || c > 255)
                    sb.Append(c == '\t' ? ' ' : '?');
                else
                    sb.Append(c);
            }
            return sb.ToString();
        }

        public void Write(Stream output)
        {
            // Objects: 1 catalog, 2 pages, 3 font, then the images, then each page and its content stream.
            Encoding latin1 = Encoding.GetEncoding("ISO-8859-1");
            List<long> offsets = new List<long>();
            int firstImage = 4;
            int firstPage = firstImage + m_Images.Count;
            int objectCount = firstPage - 1 + 2 * m_Pages.Count;

            Action<string> raw = s => { byte[] b = latin1.GetBytes(s); output.Write(b, 0, b.Length); };
            Action<int, string, byte[]> obj = (n, dict, stream) =>
            {
                offsets.Add(output.Position);
                raw(n + " 0 obj\n" + dict);
                if (stream != null)
                {
                    raw("\nstream\n");
                    output.Write(stream, 0, stream.Length);
                    raw("\nendstream");
                }
                raw("\nendobj\n");
            };

            raw("%PDF-1.4\n%\xE2\xE3\xCF\xD3\n");
            obj(1, "<< /Type /Catalog /Pages 2 0 R >>", null);
            StringBuilder kids = new StringBuilder();
            for (int i = 0; i < m_Pages.Count; i++)
                kids.Append(firstPage + 2 * i).Append(" 0 R ");
            obj(2, "<< /Type /Pages /Kids [" + kids + "] /Count " + m_Pages.Count + " >>", null);
            obj(3, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>", null);
            for (int i = 0; i < m_Images.Count; i++)
            {
                EmbeddedImage img = m_Images[i];
                obj(firstImage + i, string.Format(CultureInfo.InvariantCulture,
                    "<< /Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length {2} >>",
                    img.Width, img.Height, img.Jpeg.Length), img.Jpeg);
            }
            for (int i = 0; i < m_Pages.Count; i++)
            {
                Page page = m_Pages[i];
                StringBuilder xobjects = new StringBuilder();
                foreach (int n in page.Images)
                    xobjects.Append("/Im").Append(n).Append(' ').Append(firstImage + n - 1).Append(" 0 R ");
                int pageObj = firstPage + 2 * i;
                obj(pageObj, string.Format(CultureInfo.InvariantCulture,
                    "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0:0.##} {1:0.##}] /Resources << /Font << /F1 3 0 R >> /XObject << {2}>> >> /Contents {3} 0 R >>",
                    page.Width, page.Height, xobjects, pageObj + 1), null);
                byte[] content = latin1.GetBytes(page.Content.ToString());
                obj(pageObj + 1, "<< /Length " + content.Length + " >>", content);
            }

            long xref = output.Position;
            StringBuilder sb = new StringBuilder();
            sb.Append("xref\n0 ").Append(objectCount + 1).Append("\n0000000000 65535 f \n");
            foreach (long offset in offsets)
                sb.Append(offset.ToString("0000000000", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
            sb.Append("trailer\n<< /Size ").Append(objectCount + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            raw(sb.ToString());
        }
    }
}
