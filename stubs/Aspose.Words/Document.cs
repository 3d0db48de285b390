// Stand-in for the vendor word-processing library's document model (namespace Aspose.Words), which is not to be used
// here. Only the members 193 (ASPOSEWrapper) calls by reflection: a document holds the text of the file it is loaded
// from (an HTML file without its tags) in one section, saves it as text (SaveFormat.Doc) or as a PDF through the
// Aspose.Pdf stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace Aspose.Words
{
    public enum SaveFormat
    {
        Doc,
        Pdf
    }

    public class PageSetup
    {
        // Letter in points with one-inch margins.
        public double TopMargin { get; set; } = 72;
        public double BottomMargin { get; set; } = 72;
        public double LeftMargin { get; set; } = 72;
        public double RightMargin { get; set; } = 72;
        public double PageWidth { get; set; } = 612;
        public double PageHeight { get; set; } = 792;
    }

    public class Section
    {
        private readonly PageSetup m_PageSetup = new PageSetup();

        public PageSetup PageSetup { get { return m_PageSetup; } }
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> m_List = new List<Section>();

        internal void Add(Section section)
        {
            m_List.Add(section);
        }

        public IEnumerator GetEnumerator()
        {
            return m_List.GetEnumerator();
        }
    }

    public class Document
    {
        private readonly Sections m_Sections = new Sections();
        private readonly string m_Text;

        public Document(string fileName)
        {
            string text = File.ReadAllText(fileName);
            string ext = Path.GetExtension(fileName).ToLowerInvariant();
            if (ext == ".htm" || ext == ".html")
                text = WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", string.Empty));
            m_Text = text;
            m_Sections.Add(new Section());
        }

        public Document(Stream stream)
        {
            MemoryStream ms = new MemoryStream();
            if (stream.CanSeek)
                stream.Position = 0;
            stream.CopyTo(ms);
            m_Text = Encoding.UTF8.GetString(ms.ToArray());
            m_Sections.Add(new Section());
        }

        public Sections Sections { get { return m_Sections; } }

        public void Save(string fileName)
        {
            Save(fileName, string.Equals(Path.GetExtension(fileName), ".pdf", StringComparison.OrdinalIgnoreCase)
                ? SaveFormat.Pdf : SaveFormat.Doc);
        }

        public void Save(string fileName, SaveFormat format)
        {
            using (FileStream fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                Save(fs, format);
        }

        public void Save(Stream stream, SaveFormat format)
        {
            if (format == SaveFormat.Doc)
            {
                byte[] data = Encoding.UTF8.GetBytes(m_Text);
                stream.Write(data, 0, data.Length);
                return;
            }

            Aspose.Pdf.Generator.Pdf pdf = new Aspose.Pdf.Generator.Pdf();
            foreach (Section section in m_Sections)
            {
                Aspose.Pdf.Generator.Section pdfSection = pdf.Sections.Add();
                pdfSection.PageInfo.PageWidth = (float)section.PageSetup.PageWidth;
                pdfSection.PageInfo.PageHeight = (float)section.PageSetup.PageHeight;
                pdfSection.Paragraphs.Add(new Aspose.Pdf.Generator.Text(m_Text));
            }
            string temp = Path.GetTempFileName();
            try
            {
                pdf.Save(temp);
                byte[] data = File.ReadAllBytes(temp);
                stream.Write(data, 0, data.Length);
            }
            finally
            {
                File.Delete(temp);
            }
        }
    }
}
