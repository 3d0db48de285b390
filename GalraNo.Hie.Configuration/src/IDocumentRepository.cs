/*
 * Contract for loading configuration documents with metadata from a path and saving them back.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Configuration
{
  public interface IDocumentRepository
  {
    IEnumerable<DocumentWithMetadata> Load(string configPath);
    void Save(IEnumerable<DocumentWithMetadata> documents);
  }
}
