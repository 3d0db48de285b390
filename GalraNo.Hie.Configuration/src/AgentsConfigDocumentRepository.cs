using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    public class AgentsConfigDocumentRepository : IDocumentRepository
    {
        /// <summary>
        /// Loads the contents of the AgentConfig file at specified agentsConfigPath
        /// </summary>
        /// <param name="agentsConfigPath"></param>
        /// <returns>returns IEnumerable of one DocumentWithMetadata representing the agents config document</returns>
        public IEnumerable<DocumentWithMetadata> Load(string agentsConfigPath)
        {
            if (string.IsNullOrEmpty(agentsConfigPath))
                throw new ArgumentException("config path can not be null");

            // Load is an iterator, so the null check and the file read run only when the caller
            // enumerates the result, not when Load is called.
            XDocument agentsConfigDoc;
            try
            {
                agentsConfigDoc = XDocument.Load(agentsConfigPath);
            }
            catch
            {
                // Any load failure, whether a missing file or malformed XML, is reported as an
                // ArgumentException naming the path; the original exception is not kept.
                throw new ArgumentException("could not load document from: " + agentsConfigPath);
            }

            // The path is stored so Save can write the document back to the same file it came
            // from.
            var agentsConfigDocMetadata = new DocumentWithMetadata(agentsConfigDoc) {Path = agentsConfigPath, DocumentType = VersionedDocumentType.AgentsConfig};

            yield return agentsConfigDocMetadata;
        }

        /// <summary>
        /// Persists the list of docs to the paths defined in their Metadata.Path attribute
        /// </summary>
        /// <param name="documents">List of documents to persist</param>
        /// <exception cref="ArgumentException"></exception>
        public void Save(IEnumerable<DocumentWithMetadata> documents)
        {
            // An empty or null collection is rejected rather than treated as nothing to save.
            if (documents.IsNullOrEmpty())
            {
                throw new ArgumentException("the document metadatas collection must not be empty");
            }

            foreach (var doc in documents)
            {
                // Each document overwrites the file at its own Path; a null Path makes this call
                // fail.
                doc.Document.Save(doc.Path);
            }
        }
    }
}
