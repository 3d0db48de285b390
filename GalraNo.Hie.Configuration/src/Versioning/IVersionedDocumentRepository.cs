/*
 * Contract for reading and writing a document's configuration version, a double, and its codebase
 * version.
 */
using System;

namespace GalraNo.Hie.Configuration.Versioning
{
  public interface IVersionedDocumentRepository
  {
    double GetVersion();
    Version GetCodebaseVersion();
    void SetVersion(double version);
    void SetCodebaseVersion(Version version);
  }
}
