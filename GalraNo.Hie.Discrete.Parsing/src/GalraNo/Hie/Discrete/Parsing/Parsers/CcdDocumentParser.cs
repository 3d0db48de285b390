/*
 * Parses a clinical XML document into a flat list of importable entities by running a set of
 * element parsers over it. Parse loads the document once, then asks GetCdaElementsParsers which
 * parsers apply to the configured document types. The header parser is always included. Section
 * parsers are found by reflection and kept only when their template lookup has a key named like
 * one of the document types. Each parser's results are appended in the order the parsers were
 * collected.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Parsers.Cda;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using System.Xml;
using System.Reflection;

namespace GalraNo.Hie.Discrete.Parsing.Parsers
{
    [SupportredTypes(ImportableDocType.CCD, ImportableDocType.Soap, ImportableDocType.NglSoap, 
                     ImportableDocType.EccerDoc, ImportableDocType.PAT, ImportableDocType.MUSE,
                     ImportableDocType.CCDA, ImportableDocType.Ccr, ImportableDocType.NgClinicalDoc)]
    internal class CcdDocumentParser : DocumentParser
    {
        private readonly List<ImportableDocType> docTypes;

        /// <summary>
        /// The document-type list is shared by reference with every parser built later, so it is
        /// rejected here when null.
        /// </summary>
        public CcdDocumentParser(List<ImportableDocType> docTypes)
        {
            if (docTypes == null)
            {
                throw new ArgumentNullException("docTypes");
            }
            this.docTypes = docTypes;
        }

        /// <summary>
        /// The source is loaded once into a typed document, and that same object is handed to every
        /// parser. An empty list is returned when no parser produces anything.
        /// </summary>
        internal override List<ImportableEntity> Parse(XmlTextReader sourceReader)
        {
            Logger.Info("Starting CDA Parser.");
            var cda = new CDADoc();
            var cdaData = new POCD_MT000040_ClinicalDocument(cda.Load(sourceReader));
            var discreteElements = new List<ImportableEntity>();

            Logger.Info(string.Format("Looking for discrete parsers (header and body) for the document types {0}", 
                                      string.Join(", ", this.docTypes)));
            var parsers = GetCdaElementsParsers(cdaData);
            Logger.Trace("Found {0} parsers related to above document types".FormatString(parsers.Count));

            parsers.ForEach(parser =>
                            {
                                Logger.Trace("Parsing using {0} parser".FormatString(parser.ToString()));
                                discreteElements.AddRange(parser.Parse());
                            });
            Logger.Info(string.Format("Found total {0} discrete elements", discreteElements.Count));

            return discreteElements;
        }

        /// <summary>
        /// The header parser comes first, so header entities precede section entities in the
        /// result.
        /// </summary>
        private List<CdaElementsParser> GetCdaElementsParsers(POCD_MT000040_ClinicalDocument cdaData)
        {
            var parsers = new List<CdaElementsParser>
                                {
                                    new DocumentHeaderParser(docTypes, cdaData)
                                };

            Logger.Trace("Looking for section parser based on SectionTemplates dictionary");
            var sectionsParserParentAbstractType = typeof(CdaSectionParser);
            // Every concrete subclass of CdaSectionParser in that assembly must have a constructor
            // taking (docTypes, cdaData), or Activator.CreateInstance throws here. Each one is
            // instantiated even if it turns out to match no document type.
            var sectionsParsers = Assembly.GetAssembly(sectionsParserParentAbstractType).GetTypes()
                                                .Where(t => !t.IsAbstract && 
                                                            t.IsSubclassOf(sectionsParserParentAbstractType))
                                                .Select(t => Activator.CreateInstance(t, docTypes, cdaData) as CdaSectionParser)
                                                .ToList();

            foreach (var sectionsParser in sectionsParsers)
            {
                foreach (var templateIds in sectionsParser.LookupSectionTemplates)
                {
                    // Keys and document types are compared by name, ignoring case. A parser is
                    // added once for each matching type, so with CCD and Soap both configured,
                    // AllergyParser is added twice.
                    parsers.AddRange(docTypes.Where(docType => string.Equals(templateIds.Key.ToString(), docType.ToString(), StringComparison.OrdinalIgnoreCase))
                                             .Select(docType => sectionsParser));
                }
            }

            // Distinct drops the repeated additions from the loop above.
            return parsers.Distinct().ToList();
        }
    }
}
