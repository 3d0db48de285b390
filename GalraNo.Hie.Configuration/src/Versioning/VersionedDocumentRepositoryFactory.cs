/*
 * Picks the version repository for a document kind and wraps the given XDocument in it. Any kind
 * without a case throws ArgumentOutOfRangeException.
 */
using System;
using System.Xml.Linq;

namespace GalraNo.Hie.Configuration.Versioning
{
  public class VersionedDocumentRepositoryFactory : IVersionedDocumentRepositoryFactory
  {
    public IVersionedDocumentRepository GetVersionRepository(VersionedDocumentType docType, XDocument doc)
    {
      // Enum aliases share their target's value, so iREM or Web reach the iRem or WebConfig case.
      // The numbered values from 100 through 109 reach the default.
      switch (docType) {
        case VersionedDocumentType.WebConfig:
          // The web-config, HieConfig and iREM repositories each reject a null document with
          // ArgumentNullException.
          return new HieWebConfigVersionRepository(doc);
        case VersionedDocumentType.AdminWebConfig:
          return new HieAdminWebConfigVersionRepository(doc);
        case VersionedDocumentType.HieConfig:
          return new HieConfigVersionRepository(doc);
        case VersionedDocumentType.iRem:
          return new IRemVersionRepository(doc);
        case VersionedDocumentType.AgentsFile:
          return new AgentsFileVersionRepository(doc);
        case VersionedDocumentType.AgentsConfig:
          return new AgentsConfigVersionRepository(doc);
        default:
          throw new ArgumentOutOfRangeException("docType");
      }
    }
  }
}
