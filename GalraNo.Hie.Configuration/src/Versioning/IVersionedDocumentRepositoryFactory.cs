/*
 * Contract for obtaining the version repository that matches a kind of document.
 */
using System.Xml.Linq;

namespace GalraNo.Hie.Configuration.Versioning
{
  public interface IVersionedDocumentRepositoryFactory
  {
    IVersionedDocumentRepository GetVersionRepository(VersionedDocumentType docType, XDocument doc);
  }
}
