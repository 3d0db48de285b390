/*
 * Classifies an XML document into zero or more ImportableDocType values by running one XPath query
 * per known type against it. The constructor builds a fixed table pairing each type with a
 * QueryContainer that holds a namespace prefix, a namespace URI, an XPath expression and an
 * accepted range of match counts. DetectTypes parses the input once and then evaluates every table
 * entry against the same navigator. It keeps each type whose match count falls inside that entry's
 * range, so one document can yield several types or none. The table is never changed after
 * construction, so callers can share one detector through the lazily created Instance property.
 */
namespace GalraNo.Hie.Discrete.Parsing
{
    using Model;
    using System;
    using System.Collections.Generic;
    using System.Xml;
    using System.Xml.XPath;

    public class DocumentTypeDetector
    {
        /// <summary>
        /// Backing field for Instance; it stays null until Instance is first read.
        /// </summary>
        private static DocumentTypeDetector instance;

        /// <summary>
        /// Keyed by type, so each type has at most one query. DetectTypes walks every entry, so a
        /// new detectable type only needs a new row, and that row's query must use the prefix given
        /// in the same entry.
        /// </summary>
        private readonly Dictionary<ImportableDocType, QueryContainer> queryDict;

        public DocumentTypeDetector()
        {
            // Most CDA rows identify a type by a templateId root under ClinicalDocument, while
            // BINARY tests the document code against three alternatives. The CCDA_SPLSSR union
            // repeats the roots of the HH, IC, AP, CD, CP, DS, HP and HS rows, so a document
            // carrying one of those templateIds matches that row and also CCDA_SPLSSR. A document
            // carrying two of them gives a union count of 2. The PDF and TEXT rows pass
            // int.MaxValue where the others pass 1.
            queryDict = new Dictionary<ImportableDocType, QueryContainer>
            {
                {ImportableDocType.CCR, new QueryContainer("CCR", "urn:astm-org:CCR", "/CCR:ContinuityOfCareRecord",1,1)},
                {ImportableDocType.CCDA_SS, new QueryContainer("surescripts", "http://www.surescripts.com/messaging", "/surescripts:Message/surescripts:Body/surescripts:RxHistoryResponse",1,1)},                
                {ImportableDocType.CCDA_R11_CCD, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5']",1,1)},
                {ImportableDocType.CCDA_R11_CCP, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.6']",1,1)},
                {ImportableDocType.CCDA_R11_CCDDOC, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.10']",1,1)},
                {ImportableDocType.CCDA_R11_ART, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.3']",1,1)},
                {ImportableDocType.CCDA_R11_RDN, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.4']",1,1)},
                {ImportableDocType.CCDA_R21_B1, new QueryContainer("CDA", "urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.3.88.11.32.1']",1,1)},   
                {ImportableDocType.PDF, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:component/CDA:nonXMLBody/CDA:text[@mediaType='application/pdf']" , 1, int.MaxValue)},
                {ImportableDocType.TEXT, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:component/CDA:nonXMLBody/CDA:text[starts-with(@mediaType,'text/')]" , 1, int.MaxValue)},
                {ImportableDocType.BINARY, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:code[@code='11502-2'] | /CDA:ClinicalDocument/CDA:code[@code='18725-2'] | /CDA:ClinicalDocument/CDA:code[@code='18719-5']" , 1, 1)},                
                {ImportableDocType.CCDA_SSCRD, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.1']" , 1, 1)},                
                {ImportableDocType.C32_R11, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.1']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_HH, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.2']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_IC, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.4']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_AP, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.8']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_CD, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.3']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_CP, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.7']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_DS, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.6']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_HP, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.9']" , 1, 1)},                
                {ImportableDocType.CCDA_R11_HS, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.10']" , 1, 1)},                
                {ImportableDocType.CCDA_SPLSSR, new QueryContainer("CDA","urn:hl7-org:v3", "/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.2'] | /CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.4'] | /CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.8'] |/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.3'] | /CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.7'] |/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.6'] |/CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.9'] | /CDA:ClinicalDocument/CDA:templateId[@root='2.16.840.1.113883.10.20.22.1.10']",1,1)},                
                {ImportableDocType.CDA_CCEM, new QueryContainer("CDA","urn:hl7-org:v3","/CDA:ClinicalDocument/CDA:templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.1.15.4.1']" , 1, 1)},
            };
        }

        public static DocumentTypeDetector Instance
        {
            get
            {
                // Creates the detector on the first read and returns that same object on every
                // later read.
                return instance ?? (instance = new DocumentTypeDetector());
            }
        }

        /// <summary>
        /// Expects the full XML text of the document. Malformed XML makes LoadXml throw an
        /// XmlException before any query runs.
        /// </summary>
        public List<ImportableDocType> DetectTypes(string sourceContent)
        {
            List<ImportableDocType> resultList = new List<ImportableDocType>();
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(sourceContent);

            XPathNavigator nav = doc.CreateNavigator();

            if (nav == null)
            {
                throw new System.Exception("Can not create xpath navigator to determine document type");
            }

            // Each entry is evaluated independently, so a match for one type never stops the
            // others from being tested.
            foreach (KeyValuePair<ImportableDocType, QueryContainer> xPathQueryContainer in this.queryDict)
            {
                // A fresh manager per entry binds only the current entry's prefix. A query that
                // uses any other prefix throws an XPathException because that prefix is unbound.
                XmlNamespaceManager nsmgr = new XmlNamespaceManager(nav.NameTable);
                bool addedNamespace = false;
                // Without a URI the query runs with no namespace manager, so only an unprefixed
                // query can work; every current entry supplies a URI.
                if (!string.IsNullOrEmpty(xPathQueryContainer.Value.NameSpaceUri))
                {
                    nsmgr.AddNamespace(xPathQueryContainer.Value.NameSpacePrefix, xPathQueryContainer.Value.NameSpaceUri);
                    addedNamespace = true;
                }

                XPathNodeIterator xni = addedNamespace ? nav.Select(xPathQueryContainer.Value.XPathQuery, nsmgr) : nav.Select(xPathQueryContainer.Value.XPathQuery);

                // Counts the selected nodes. For a union query, a node matched by several branches
                // is counted once, because an XPath union is a node set.
                int matchCount = 0;
                while (xni.MoveNext())
                {
                    matchCount++;
                }

                // Both bounds are inclusive. For a range of 1 to 1, zero matches or two matches
                // both exclude the type, and only exactly one match adds it.
                if (matchCount >= xPathQueryContainer.Value.ExpectedNumberOfResultsMin && matchCount <= xPathQueryContainer.Value.ExpectedNumberOfResultsMax)
                {
                    resultList.Add(xPathQueryContainer.Key);
                }
            }

            // Returns an empty list rather than null when no entry matched.
            return resultList;
        }
    }    
}
