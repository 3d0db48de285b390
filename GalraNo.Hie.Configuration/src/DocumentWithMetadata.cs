using System;
using System.Xml.Linq;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// A configuration document with where it came from and what kind it is; its version stamps are
    /// read from and written to the document through the kind's version repository.
    /// </summary>
    public class DocumentWithMetadata
    {
        public DocumentWithMetadata(XDocument document)
        {
            Document = document;
        }

        public XDocument Document { get; set; }

        public string Path { get; set; }

        public VersionedDocumentType DocumentType { get; set; }

        public double Version
        {
            get { return VersionRepository.GetVersion(); }
            set { VersionRepository.SetVersion(value); }
        }

        public Version CodeBaseVersion
        {
            get { return VersionRepository.GetCodebaseVersion(); }
            set { VersionRepository.SetCodebaseVersion(value); }
        }

        private IVersionedDocumentRepository VersionRepository
        {
            get { return new VersionedDocumentRepositoryFactory().GetVersionRepository(DocumentType, Document); }
        }
    }
}
