/*
 * The default IXDocumentRepository, which loads and saves XML documents straight from and to file
 * paths through XDocument.
 */
using System.Xml.Linq;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.FileSystem
{
    public class DefaultXDocumentRepository : IXDocumentRepository
    {
        public XDocument Load(string path)
        {
            return XDocument.Load(path);
        }

        /// <summary>
        /// XDocument.Save overwrites any file already at the path.
        /// </summary>
        public void Save(XDocument document, string path)
        {
            document.Save(path);
        }
    }
}
