// Stand-in for TX Text Control's ServerTextControl (namespace TXTextControl), the windowless control that
// converts documents: it loads HTML or text and saves it as a PDF. The stand-in writes the document's
// text (HTML tags removed) as a plain one-font PDF.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace TXTextControl
{
    // Only uniqueness matters for this value; no source gives TX's number.
    public enum BinaryStreamType { AdobePDF = 12 }

    public class ServerTextControl : IDisposable
    {
        private string text = string.Empty;

        public void Create()
        {
        }

        public void Load(string content, StringStreamType type)
        {
            if (content == null) content = string.Empty;
            if (type == StringStreamType.HTMLFormat)
            {
                content = Regex.Replace(content, @"<(br|/p|/div|/tr|/h\d)[^>]*>", "\n", RegexOptions.IgnoreCase);
                content = Regex.Replace(content, "<[^>]*>", string.Empty);
                content = System.Net.WebUtility.HtmlDecode(content);
            }
            text = content;
        }

        public void Save(out byte[] data, BinaryStreamType type)
        {
            data = WritePdf(text);
        }

        public void Dispose()
        {
        }

        private static byte[] WritePdf(string content)
        {
            var lines = new List<string>(content.Replace("\r", string.Empty).Split('\n'));
            var stream = new StringBuilder("BT /F1 10 Tf 50 780 Td 12 TL\n");
            foreach (var line in lines)
            {
                string escaped = line.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
                stream.Append("(").Append(escaped).Append(") Tj T*\n");
            }
            stream.Append("ET");

            var objects = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
                "<< /Length " + Encoding.GetEncoding(28591).GetByteCount(stream.ToString()) + " >>\nstream\n" + stream + "\nendstream",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"
            };

            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            var latin1 = Encoding.GetEncoding(28591);
            for (int i = 0; i < objects.Length; i++)
            {
                offsets.Add(latin1.GetByteCount(pdf.ToString()));
                pdf.Append(i + 1).Append(" 0 obj\n").Append(objects[i]).Append("\nendobj\n");
            }
            int xref = latin1.GetByteCount(pdf.ToString());
            pdf.Append("xref\n0 ").Append(objects.Length + 1).Append("\n0000000000 65535 f \n");
            foreach (int offset in offsets)
                pdf.Append(offset.ToString("D10", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
            pdf.Append("trailer\n<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF");
            return latin1.GetBytes(pdf.ToString());
        }
    }
}
