/*
 * Turns a document stream into importable entities. GetImportables reads the whole stream as text
 * and has DocumentTypeDetector name its formats. It refuses the document unless one of those
 * formats is in supportedTypes. Otherwise it gives an XML reader over the re-encoded text to the
 * single parser that GetParser finds by reflection, and drops entities with no information source
 * before returning.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Parsers;
using GalraNo.Hie.Discrete.Parsing.Types;

namespace GalraNo.Hie.Discrete.Parsing
{
    public class UniversalParser
    {
        private readonly Stream documentStream;
        /// <summary>
        /// At least one detected type must appear in this list, or GetImportables throws
        /// NotSupportedException.
        /// </summary>
        private readonly List<ImportableDocType> supportedTypes =
            new List<ImportableDocType>
                {
                    ImportableDocType.CCD,
                    ImportableDocType.MedRec,
                    ImportableDocType.eMDR,
                    ImportableDocType.CHiXDMR,
                    ImportableDocType.HealtheDataToGo,
                    ImportableDocType.HealtheDataToGoCanonical,
                    ImportableDocType.MedicalDocuments,
                    ImportableDocType.QRDA,
                    ImportableDocType.QRDA_R3,
                    ImportableDocType.CDA
                };

        public UniversalParser(Stream documentStream)
        {
            if (documentStream == null)
            {
                throw new ArgumentNullException("documentStream");
            }

            this.documentStream = documentStream;
        }

        /// <summary>
        /// Return available Importables based on the incoming document type.
        /// The document type will be detected by the multi-parser itself.
        /// </summary>
        /// <returns></returns>
        public List<ImportableEntity> GetImportables()
        {
            // Encoding.Default is only the fallback: this StreamReader constructor also honors a
            // byte order mark, and CurrentEncoding reports the encoding actually used.
            var streamReader = new StreamReader(this.documentStream, Encoding.Default);
            string data = streamReader.ReadToEnd();
            var detectedTypes = new List<ImportableDocType>();

            try
            {
                detectedTypes = DocumentTypeDetector.Instance.DetectTypes(data);
            }
            catch (XmlException ex)
            {
                // A malformed document leaves detectedTypes empty, so the supported-type check
                // below then throws NotSupportedException.
                Logger.Error(ex.Message);
            }

            if (!detectedTypes.Intersect(this.supportedTypes).Any())
            {
                throw new NotSupportedException(string.Format("Attempt to parse unsupported document format '{0}'", detectedTypes.Join("; ").Trim()));
            }

            // Re-encodes with the encoding the reader actually used, so the XML reader gets a
            // fresh stream starting at position zero.
            using (var fileStream = new MemoryStream(streamReader.CurrentEncoding.GetBytes(data)))
            {
                var xmlFileReader = new XmlTextReader(fileStream);
                // With no resolver, the reader does not fetch external DTDs or entities that the
                // document references.
                xmlFileReader.XmlResolver = null;
                var parser = this.GetParser(detectedTypes);

                var allImportables = parser.Parse(xmlFileReader).ToList();

                var importables = allImportables.Where(importable => importable.InformationSource != null).ToList();

                if (allImportables.Count > importables.Count)
                {
                    Logger.Warning("Some items have an unknown Information Source, as such they are not going to be presented for import.");
                }

                return importables;
            }
        }

        /// <summary>
        /// Requires exactly one concrete DocumentParser subclass whose SupportredTypesAttribute
        /// shares a type with docTypes. Example: detected types QRDA and CDA, with one parser
        /// declaring QRDA and another declaring CDA, give two matches and an
        /// InvalidOperationException.
        /// </summary>
        private DocumentParser GetParser(IEnumerable<ImportableDocType> docTypes)
        {
            var docParserParentAbstractType = typeof(DocumentParser);
            var allParserTypes = 
                 (from type in Assembly.GetAssembly(docParserParentAbstractType).GetTypes()
                  where type.IsAbstract == false
                  where type.IsSubclassOf(docParserParentAbstractType) &&
                        type.GetAttribute<SupportredTypesAttribute>().ImportableDocTypes
                            .Intersect(docTypes).Any()
                  select type).ToList();

            if (allParserTypes.Count != 1)
            {
                throw new InvalidOperationException(
                    "Zero or more than one parser found for the types '{0}'. Expected one parser.".FormatStr(
                        docTypes.Join("; ").Trim()));
            }

            // The chosen type must have a public constructor that accepts the detected type list
            // as its only argument.
            return Activator.CreateInstance(allParserTypes.First(), new object[] { docTypes }) as DocumentParser;
        }
    }
}
