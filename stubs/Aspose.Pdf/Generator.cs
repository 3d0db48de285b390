// Stand-in for the vendor PDF library's generator object model (namespace Aspose.Pdf.Generator), which is not to be used
// here. Only the members 193 (ASPOSEWrapper) calls by reflection; Pdf.Save writes a real PDF: each section starts a new
// page, its images and text flow down the page.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Aspose.Pdf.Generator
{
    public enum ImageFileType
    {
        Jpeg,
        Bmp,
        Gif,
        Tiff
    }

    public enum AlignmentType
    {
        Left,
        Center,
        Right
    }

    public class Security
    {
        public bool IsCopyingAllowed { get; set; }
    }

    public class Pdf
    {
        private readonly Sections m_Sections = new Sections();

        public bool IsImagesInXmlDeleteNeeded { get; set; }
        public bool IsTruetypeFontMapCached { get; set; }
        public Security Security { get; set; }
        public Sections Sections { get { return m_Sections; } }

        public void Save(string fileName)
        {
            PdfFileWriter writer = new PdfFileWriter();
            foreach (Section section in m_Sections)
                writer.AddSection(section);
            using (FileStream fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                writer.Write(fs);
        }
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> m_List = new List<Section>();

        public Section Add()
        {
            Section section = new Section();
            m_List.Add(section);
            return section;
        }

        public IEnumerator GetEnumerator()
        {
            return m_List.GetEnumerator();
        }
    }

    public class PageInfo
    {
        // A4 in points, the generator's page when none is set.
        public float PageWidth { get; set; } = 595f;
        public float PageHeight { get; set; } = 842f;
    }

    public class Section
    {
        private readonly Paragraphs m_Paragraphs = new Paragraphs();
        private readonly PageInfo m_PageInfo = new PageInfo();

        public Paragraphs Paragraphs { get { return m_Paragraphs; } }
        public PageInfo PageInfo { get { return m_PageInfo; } }
    }

    public abstract class Paragraph
    {
    }

    public class Paragraphs : IEnumerable
    {
        private readonly List<Paragraph> m_List = new List<Paragraph>();

        public void Add(Paragraph paragraph)
        {
            m_List.Add(paragraph);
        }

        public IEnumerator GetEnumerator()
        {
            return m_List.GetEnumerator();
        }
    }

    public class ImageInfo
    {
        public string File { get; set; }
        public Stream ImageStream { get; set; }
        public string Title { get; set; }
        public float FixWidth { get; set; }
        public ImageFileType ImageFileType { get; set; }
        public AlignmentType Alignment { get; set; }
    }

    public class Image : Paragraph
    {
        private readonly ImageInfo m_ImageInfo = new ImageInfo();

        public Image(Section section)
        {
        }

        public ImageInfo ImageInfo { get { return m_ImageInfo; } }
        public float ImageWidth { get; set; }
    }

    public class Text : Paragraph
    {
        public Text(string content)
        {
            Content = content;
        }

        internal string Content { get; private set; }
    }
}
