using System.Collections.Generic;
using System.Xml.Linq;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// An iREM document held as XML text rather than a file: Load parses the text into one
    /// document; the upgraded text is read back through BaseIREMUpgradeMgr.IREM, so Save has no
    /// file to write.
    /// </summary>
    public class IRemDocumentRepository : IDocumentRepository
    {
        public IEnumerable<DocumentWithMetadata> Load(string irem)
        {
            yield return new DocumentWithMetadata(XDocument.Parse(irem)) { DocumentType = VersionedDocumentType.iRem };
        }

        public void Save(IEnumerable<DocumentWithMetadata> documents)
        {
        }
    }
}
