using System.IO;
using System.Xml;
using System.Xml.Xsl;

namespace GalraNo.Core.Xml
{
    /// <summary>Runs a style sheet, given as text, over a document given as text.</summary>
    public static class XmlProcessor
    {
        public static string Process(string xml, string xsl)
        {
            var transform = new XslCompiledTransform();
            using (var xslReader = XmlReader.Create(new StringReader(xsl), new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore }))
            {
                transform.Load(xslReader);
            }
            using (var xmlReader = XmlReader.Create(new StringReader(xml), new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore }))
            using (var writer = new StringWriter())
            {
                transform.Transform(xmlReader, null, writer);
                return writer.ToString();
            }
        }
    }
}
