/*
 * Converts between LINQ to XML and DOM documents by reading one through an XML reader into a new
 * document of the other kind; WorkUnit0007 uses ToXmlDocument.
 */
namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System.Xml;
    using System.Xml.Linq;

    public static class DocumentExtensions
    {
        public static XmlDocument ToXmlDocument(this XDocument xDocument)
        {
            XmlDocument xmlDocument = new XmlDocument();
            using (var xmlReader = xDocument.CreateReader())
            {
                xmlDocument.Load(xmlReader);
            }
            return xmlDocument;
        }

        static XDocument ToXDocument(this XmlDocument xmlDocument)
        {
            using (var nodeReader = new XmlNodeReader(xmlDocument))
            {
                // Moves to the root element before loading.
                nodeReader.MoveToContent();
                return XDocument.Load(nodeReader);
            }
        }
    }
}
