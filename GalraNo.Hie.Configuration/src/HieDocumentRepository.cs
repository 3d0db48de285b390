/*
 * Loads the gateway web.config and, when its appSettings name one, the HIE config file beside it,
 * plus a separate admin web.config. Each XDocument is wrapped with its path and document type, and
 * Save writes each wrapper back to its own path. Load is a lazy iterator, so its checks and file
 * reads run only as the caller enumerates it. LoadAdminConfig adds the CodebaseVersion and
 * HieAdminConfigVersion keys when either is missing, writing the file before returning it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// Concrete implementation of IDocumentRepository for the HIE/RHIO scenario.
    /// Loads and saves to app/web.config and HIE.config
    /// </summary>
    public class HieDocumentRepository : IDocumentRepository
    {
        /// <summary>
        /// Returns back a configured XDocument from the path provided
        /// </summary>
        /// <param name="configPath">The config path.</param>
        /// <returns>
        /// A configured XDocument
        /// </returns>
        public IEnumerable<DocumentWithMetadata> Load(string configPath)
        {
            // Because Load is an iterator, this check and the loads below run on first
            // enumeration, not at the call.
            if (configPath.IsNullOrEmpty())
            {
                throw new ArgumentException("config path can not be null");
            }

            XDocument doc = null;

            try 
            {
                doc = XDocument.Load(configPath);
            }
            catch 
            {
                // Any failure reading or parsing the file is reported as ArgumentException; the
                // original exception is not kept.
                throw new ArgumentException("could not load document from: " + configPath);
            }

            // The web.config entry keyed HieConfigPath names the second document's file; with no
            // such entry only the web.config is returned.
            var xpointerNode = doc.XPathSelectElement("/configuration/appSettings/add[@key=\"HieConfigPath\"]");

            yield return new DocumentWithMetadata(doc) { Path = configPath, DocumentType =  VersionedDocumentType.WebConfig};

            if (xpointerNode != null)
            {
                var rhioDocPath = GetRhioConfigPath(xpointerNode, configPath);
                // This load is outside any try, so its exceptions reach the caller unchanged.
                var doc2 = XDocument.Load(rhioDocPath);
                yield return new DocumentWithMetadata(doc2)
                                 {
                                     DocumentType = VersionedDocumentType.HieConfig,
                                     Path = rhioDocPath
                                 };
            }
        }

        /// <summary>
        /// Loads the admin configuration xml document into a document container with metadata attached
        /// </summary>
        /// <param name="configPath">path to the document</param>
        /// <returns>the document with its metadata populated</returns>
        public static DocumentWithMetadata LoadAdminConfig(string configPath)
        {
            if (configPath.IsNullOrEmpty())
            {
                throw new ArgumentException("Config path can not be null", "configPath");
            }

            XDocument doc = null;

            try 
            {
                doc = XDocument.Load(configPath);

                // Key creation sits inside the try, so a failure writing the file is also reported
                // as ArgumentException.
                doc = FirstTimeThruCreateKeys(doc, configPath);

            }
            catch 
            {
                throw new ArgumentException(String.Format("Could not load document from : '{0}'", configPath));
            }

            return new DocumentWithMetadata(doc)
                       {
                           Path = configPath, 
                           DocumentType = VersionedDocumentType.AdminWebConfig
                       };
        }

        private static XDocument FirstTimeThruCreateKeys(XDocument doc, string configPath)
        {

            var xpointerNode = doc.XPathSelectElement("/configuration/appSettings/add[@key=\"CodebaseVersion\"]");
            var hieAdminVersion = doc.XPathSelectElement("/configuration/appSettings/add[@key=\"HieAdminConfigVersion\"]");
            var appsetting = doc.XPathSelectElement("/configuration/appSettings");

            // When both keys already exist the document is returned as loaded and the file is not
            // rewritten.
            if(xpointerNode != null && hieAdminVersion != null)
                return doc;

            if (xpointerNode == null)
            {
                // A missing CodebaseVersion is seeded with 5.8.2, the same default
                // HieAdminWebConfigVersionRepository returns when that key is absent.
                var key = new XElement("add", new XAttribute("key", "CodebaseVersion"),
                                            new XAttribute("value", "5.8.2"));
                appsetting.Add(key);
            }

            if (hieAdminVersion == null)
            {
                // HieAdminConfigVersion is added with an empty value, which
                // HieAdminWebConfigVersionRepository.GetVersion reads as its base version 1.31.
                var key = new XElement("add", new XAttribute("key", "HieAdminConfigVersion"),
                                            new XAttribute("value", ""));
                appsetting.Add(key);
            }

            // The additions are written to disk and the file reloaded, so the returned document
            // matches the saved file.
            doc.Save(configPath);
            return XDocument.Load(configPath);
        }

        private static string GetRhioConfigPath(XElement hieConfigNode, string configPath)
        {
            var value = hieConfigNode.Attribute("value");
            if (value == null)
            {
                throw new Exception("Web.config can't have an empty 'value' attribute for 'HieConfigPath'.");
            }

            var onlyFile = new System.IO.FileInfo(configPath);
            // The config file's name in the path is replaced by the attribute's value, e.g.
            // C:\site\web.config with value HIE.config gives C:\site\HIE.config.
            return configPath.Replace(onlyFile.Name, value.Value);
        }

        /// <summary>
        /// Saves the changes back to the single app.config/web.config file that HieConfig XCBL was contained in
        /// </summary>
        /// <param name="documents">The documents.</param>
        public void Save(IEnumerable<DocumentWithMetadata> documents)
        {
            // Null or empty input throws; otherwise each document is saved to its own Path in
            // sequence order.
            if (documents.IsNullOrEmpty())
            {
                throw new ArgumentException("the document metadatas collection must not be empty");
            }
            foreach (var dm in documents)
            {
                dm.Document.Save(dm.Path);
            }
        }
    }
}
