/*
 * Reads a CDA clinical document from UTF-8 bytes and answers the metadata questions an XDS
 * submission needs: patient identity and demographics, type, class and format codes, creation and
 * service times, authors, intended recipients and stylesheet details. LoadContent must run first,
 * because it builds the DOM and caches the document, patient, author and provider-organization
 * nodes and the stylesheet reference that the document-reading methods rely on. Most getters are
 * independent XPath lookups against those cached nodes, and a few return fixed codes without
 * reading the document. UpdateStyleSheetReference edits the loaded DOM in place, and
 * GetXdsByteContent serializes that same DOM, so an update made before it appears in the returned
 * bytes.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Xml;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.Extensions;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA;

// ReSharper disable LocalizableElement

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    using GalraNo.Core.Extensions;

    public class XdsContentParser : IXdsContentParser
    {
        #region Nested Types

        /// <summary>
        /// Holds the address parts read from the patient's addr element; ParsePatientFromContent
        /// fills it, and both FormatSourcePatientInfo and GetSourcePatientInfoObject copy from it.
        /// </summary>
        private class XdsAddress
        {
            public string AddressLine;
            public string City;
            public string State;
            public string ZipCode;
            public string Country;
        }

        /// <summary>
        /// Intermediate patient record, so the CDA is read once per call and then shaped either
        /// into PID strings or into an XdsPatientBo; BirthTime is a plain DateTime produced by
        /// LoaAsDateTime.
        /// </summary>
        private class XdsPatient
        {
            public string Id;
            public string LastName;
            public string FirstName;
            public DateTime BirthTime;
            public string GenderCode;
            public XdsAddress Address;
        }

        /// <summary>
        /// Keeps the stylesheet location found at load time together with the xml-stylesheet
        /// processing instruction node itself, which stays attached to ccdDom so it can be
        /// rewritten later.
        /// </summary>
        private class StyleSheet
        {
            public XmlProcessingInstruction ProcessingInstruction;
            public string StyleSheetLocation;
        }

        #endregion Nested Types

        /// <summary>
        /// The fields below are set only by LoadContent and are null until it runs.
        /// </summary>
        private EZNode ccdDocumentNode;
        private EZNode ccdPatientNode;
        private EZNodeList ccdAuthorNodes;
        /// <summary>
        /// Taken from under the patientRole node, not from the document root, so the practice name
        /// and phone describe the patient's provider organization.
        /// </summary>
        private EZNode ccdProviderOrganization;
        private EZDom ccdDom;
        private StyleSheet styleSheet;

        /// <summary>
        /// Call this before any other reading method. Calling it again replaces the DOM and every
        /// cached node, so one instance works on one document at a time.
        /// </summary>
        public void LoadContent(byte[] content)
        {
            Encoding encoding = Encoding.UTF8;
            string xmlContent = encoding.GetString(content);

            ccdDom = new EZDom();
            // Cleared before LoadXml so that this load does not resolve external resources
            // referenced by the incoming XML.
            ccdDom.XmlResolver = null;
            ccdDom.LoadXml(xmlContent);

            this.ccdDocumentNode = ccdDom.GetNode("/ClinicalDocument");
            this.ccdPatientNode = ccdDocumentNode.GetNode("recordTarget/patientRole");
            // Only author elements directly under ClinicalDocument are collected; GetAuthors walks
            // this list.
            this.ccdAuthorNodes = ccdDocumentNode.GetNodes("author");
            this.ccdProviderOrganization = ccdPatientNode.GetNode("providerOrganization");
            // The processing instruction is held by reference rather than as text, so
            // UpdateStyleSheetReference changes it inside ccdDom and the change reaches
            // GetXdsByteContent.
            this.styleSheet = new StyleSheet
                                  {
                                      StyleSheetLocation = CDABase.GetStyleSheetLocation(ccdDom),
                                      ProcessingInstruction =
                                          ccdDom.SelectSingleNode("/processing-instruction('xml-stylesheet')") as XmlProcessingInstruction
                                  };
        }

        /// <summary>
        /// Parses the CCD from the specified string and creates the source patient information array.
        /// </summary>
        /// <param name="domainPatientId">The domain patient id.</param>
        /// <returns><see cref="System.String"/>.</returns>
        public string[] GetSourcePatientInfo(string domainPatientId)
        {
            // When domainPatientId is null, the caller still gets a five-element array, the same
            // length as the formatted result, with every entry null.
            XdsPatient patient = ParsePatientFromContent();

            if (patient == null || domainPatientId == null)
                return new string[5];

            return FormatSourcePatientInfo(domainPatientId, patient);
        }

        // extracted from GetSourcePatientInfo to allow 
        // GetSourcePatientInfo to return every field as exactly the 
        // substring offered by the parser (with no redundant labeling) 
        // while this method still gets the expected information for formatting
        private XdsPatient ParsePatientFromContent()
        {
            var xdsAddress = new XdsAddress
            {
                AddressLine = ccdPatientNode.GetNodeValue("addr/streetAddressLine"),
                City = ccdPatientNode.GetNodeValue("addr/city"),
                State = ccdPatientNode.GetNodeValue("addr/state"),
                ZipCode = ccdPatientNode.GetNodeValue("addr/postalCode"),
                Country = ccdPatientNode.GetNodeValue("addr/country")
            };

            // Id takes only the extension of the patient id; the root OID is read separately by
            // GetLocalPatientId.
            var xdsPatient = new XdsPatient
            {
                Id = ccdPatientNode.GetNodeValue("id/@extension"),
                LastName = ccdPatientNode.GetNodeValue("patient/name/family"),
                FirstName = ccdPatientNode.GetNodeValue("patient/name/given"),
                BirthTime = ccdPatientNode.GetAttributeValue("patient/birthTime", "value").LoaAsDateTime(),
                GenderCode = ccdPatientNode.GetAttributeValue("patient/administrativeGenderCode", "code"),
                Address = xdsAddress
            };

            return xdsPatient;
        }

        /// <summary>
        /// Gets the local patient id
        /// </summary>
        /// <returns><see cref="DomainPatientIdBo"/>.</returns>
        public DomainPatientIdBo GetLocalPatientId()
        {
            string assigningAuthorityOid = ccdPatientNode.GetNodeValue("id/@root");
            string id = ccdPatientNode.GetNodeValue("id/@extension");

            // The root attribute of the patientRole id becomes the assigning authority OID and its
            // extension becomes the patient id; OidType is fixed to ISO.
            return new DomainPatientIdBo
                   {
                       PatientId = id,
                       AssigningAuthority = new AssigningAuthorityBo
                                            {
                                                Oid = assigningAuthorityOid,
                                                OidType = "ISO"
                                            }
                   };
        }

        // extracted from GetSourcePatientInfo to allow 
        // GetSourcePatientInfo to return every field as exactly the 
        // substring offered by the parser (with no redundant labeling)
        private static string[] FormatSourcePatientInfo(string domainPatientId, XdsPatient patient)
        {
            // Each entry is 'field|value' with caret-separated components. For last name L and
            // first name F the name entry is PID-5|L^F^^^. The address leaves the second component
            // empty, as in PID-11|line^^city^state^zip^country. The birth date is written as
            // yyyyMMdd with the invariant culture, so the digits do not vary with the server
            // culture.
            var sourceInfo = new List<string>
            {
                "PID-3|{0}".FormatStr(domainPatientId),
                "PID-5|{0}^{1}^^^".FormatStr(patient.LastName, patient.FirstName),
                "PID-7|{0}".FormatStr(patient.BirthTime.ToString("yyyyMMdd", CultureInfo.InvariantCulture)),
                "PID-8|{0}".FormatStr(patient.GenderCode),
                "PID-11|{0}^^{1}^{2}^{3}^{4}".FormatStr(patient.Address.AddressLine, 
                        patient.Address.City, patient.Address.State, patient.Address.ZipCode, 
                        patient.Address.Country)
            };

            return sourceInfo.ToArray();
        }

        /// <summary>
        /// Parses the language code content.
        /// </summary>
        /// <returns>XdsLanguageCode.</returns>
        public string GetLanguageCode()
        {
            // Reads languageCode through GetNodeValue with no attribute step, unlike the code
            // lookups elsewhere in this class, which go through GetAttributeValue.
            return ccdDocumentNode.GetNodeValue("languageCode");
        }

        /// <summary>
        /// Gets the type of the content.
        /// </summary>
        /// <returns>XdsContentType.</returns>
        public XdsCodeBo GetContentType()
        {
            // Fixed code, display name and scheme, returned regardless of the loaded document.
            return new XdsCodeBo
                       {
                           Code = "History and Physical",
                           DisplayName = "History and Physical",
                           CodingScheme = "Connect-a-thon contentTypeCodes"
                       };
        }

        /// <summary>
        /// Parses content for the documents Creation Time.
        /// </summary>
        /// <returns>A UTC Date/Time representing the Creation Time of the CDA document.</returns>
        public DateTime GetCreationTime()
        {
            // A missing effectiveTime raises ArgumentException rather than producing a default. A
            // present value must match yyyyMMddHHmmsszzz exactly, or ParseExact throws
            // FormatException.
            if (ccdDocumentNode.GetNode("effectiveTime") == null)
                throw new ArgumentException("A Creation Time could not be determined because the document " +
                                            "did not contain an effectiveTime");

            const string ccdDateFormat = "yyyyMMddHHmmsszzz";
            return ParseAndTranslateIntoUtcDateTime(ccdDocumentNode.GetAttributeValue("effectiveTime", "value"), ccdDateFormat);
        }

        /// <summary>
        /// Parses content for the documents Service Start Time.
        /// </summary>
        /// <returns>A UTC Date/Time representing the Service Start Time of the CDA document.</returns>
        public DateTime? GetServiceStartTime()
        {
            // docs from EHR should have timezone, but sometime doesn't have it, so add one including without timezone
            const string formatIncludingUTCTimeZone = "yyyyMMddHHmmsszzzz";
            const string formatIncludingGMTTimeZone = "yyyyMMddHHmmsszz";
            const string formatIncludingLocalTimeZone = "yyyyMMddHHmmss";
            const string formatWithoutTimeZone = "yyyyMMddHHmm";
            // ParseExact tries these formats in order and accepts the first exact match, so a
            // value down to minutes with no seconds or zone still parses; a value that fits none
            // of them throws FormatException.
            string[] ccdDateFormat = new[] { formatIncludingUTCTimeZone, formatIncludingGMTTimeZone, formatIncludingLocalTimeZone, formatWithoutTimeZone };
            
            var dates = new List<DateTime>();
            // low is added before high, so dates[0] is low when it is present and high otherwise.
            if (ccdDocumentNode.GetNode("documentationOf/serviceEvent/effectiveTime/low") != null)
                dates.Add(ParseAndTranslateIntoUtcDateTime(ccdDocumentNode.GetAttributeValue("documentationOf/serviceEvent/effectiveTime/low", "value"), ccdDateFormat));

            if (ccdDocumentNode.GetNode("documentationOf/serviceEvent/effectiveTime/high") != null)
                dates.Add(ParseAndTranslateIntoUtcDateTime(ccdDocumentNode.GetAttributeValue("documentationOf/serviceEvent/effectiveTime/high", "value"), ccdDateFormat));

            if (dates.Count == 0)
                return null;

            // For example, with only high present the start time is the high value, the same value
            // GetServiceStopTime returns.
            return dates[0];
        }

        /// <summary>
        /// Parses content for the documents Service Stop Time.
        /// </summary>
        /// <returns>A UTC Date/Time representing the Service Stop Time of the CDA document.</returns>
        public DateTime? GetServiceStopTime()
        {
            // docs from EHR should have timezone, but sometime doesn't have it, so add one including without timezone
            const string formatIncludingUTCTimeZone = "yyyyMMddHHmmsszzzz";
            const string formatIncludingGMTTimeZone = "yyyyMMddHHmmsszz";
            const string formatIncludingLocalTimeZone = "yyyyMMddHHmmss";
            const string formatWithoutTimeZone = "yyyyMMddHHmm";
            string[] ccdDateFormat = new[] { formatIncludingUTCTimeZone, formatIncludingGMTTimeZone, formatIncludingLocalTimeZone, formatWithoutTimeZone };

            var dates = new List<DateTime>();
            if (ccdDocumentNode.GetNode("documentationOf/serviceEvent/effectiveTime/low") != null)
                dates.Add(ParseAndTranslateIntoUtcDateTime(ccdDocumentNode.GetAttributeValue("documentationOf/serviceEvent/effectiveTime/low", "value"), ccdDateFormat));

            if (ccdDocumentNode.GetNode("documentationOf/serviceEvent/effectiveTime/high") != null)
                dates.Add(ParseAndTranslateIntoUtcDateTime(ccdDocumentNode.GetAttributeValue("documentationOf/serviceEvent/effectiveTime/high", "value"), ccdDateFormat));

            if (dates.Count == 0)
                return null;

            // The last entry is high when present and low otherwise, so with only low present the
            // start and stop times are equal.
            return dates[dates.Count - 1];
        }

        /// <summary>
        /// DateTime.ParseExact with a null provider uses the current culture, and AdjustToUniversal
        /// converts a value that carries an offset into UTC.
        /// </summary>
        private static DateTime ParseAndTranslateIntoUtcDateTime(string ccdValue, params string[] ccdDateTimeFormat)
        {
            return DateTime.ParseExact(ccdValue, ccdDateTimeFormat, null, DateTimeStyles.AdjustToUniversal);
        }

        /// <summary>
        /// Parses the type code -- Connectathon uses LOINC code 34133-9 - 
        /// Summary of episode note, for the Continuity of Care Document Type.
        /// </summary>
        /// <returns>XdsCodeBo.</returns>
        public XdsCodeBo GetTypeCode()
        {
            // All three fields come from attributes of the document-level code element, read
            // through ParseTypeCode.
            var xdsTypeCode = new XdsCodeBo 
            { 
                Code = ParseTypeCode("code"),
                DisplayName  = ParseTypeCode("displayName"),
                CodingScheme = ParseTypeCode("codeSystem")
            };

            return xdsTypeCode;
        }

        /// <summary>
        /// Gets the class code.
        /// </summary>
        /// <returns>XdsCodeBo.</returns>
        public XdsCodeBo GetClassCode()
        {
            // Only the three listed type codes get a class code, built from the same attributes as
            // GetTypeCode; any other code, including a missing one, yields null.
            switch (ParseTypeCode("code"))
            {
                case "57016-8": // consent for treatment
                case "34133-9": // summarization of episode note
                case "11488-4": // consultation note
                    return new XdsCodeBo
                           {
                                Code = ParseTypeCode("code"),
                                DisplayName = ParseTypeCode("displayName"),
                                CodingScheme = ParseTypeCode("codeSystem")
                           };
                default:
                    return null;
            }
        }

        /// <summary>
        /// ParseTypeCode is a helper method so we don't have to code the key over and over.
        /// </summary>
        /// <returns>The typeCode required or null if error.</returns>
        private string ParseTypeCode(string attribute)
        {
            // Reads one attribute of the code element directly under ClinicalDocument;
            // GetTypeCode, GetClassCode and GetEventCodeList all copy from it or branch on it.
            return ccdDocumentNode.GetAttributeValue("code", attribute);
        }

        /// <summary>
        /// Gets the format code.
        /// </summary>
        /// <returns>XdsCodeBo.</returns>
        public XdsCodeBo GetFormatCode()
        {
            // DisplayName repeats the format code, and GetXdsFormatCodeCodingSystem derives the
            // coding scheme from the code itself.
            var code = DetermineFormatCode();
            return new XdsCodeBo
            {
                Code = code,
                DisplayName = code,
                CodingScheme = code.GetXdsFormatCodeCodingSystem()
            };
        }

        private string DetermineFormatCode()
        {
            // A wrapped body takes its format code from its media type; otherwise the CDA's own
            // format code is used.
            if (ccdDom.HasWrappedDocuments())
            {
                string mediaType = ccdDom.GetWrappedDocumentFormatType();
                switch (mediaType)
                {
                    case "application/pdf":
                        // A PDF keeps the bppc-sd code only when the CDA already declares it; any
                        // other PDF maps to the xds-sd PDF code.
                        if (ccdDom.GetXdsFormatCodeOfCda() == "urn:ihe:iti:bppc-sd:2007")
                            return "urn:ihe:iti:bppc-sd:2007";
                        return "urn:ihe:iti:xds-sd:pdf:2008";
                    case "text/plain":
                        return "urn:ihe:iti:xds-sd:text:2008";
                }
                // Any media type other than PDF or plain text, including a null one, reaches this
                // InvalidOperationException.
                throw new InvalidOperationException(string.Format(Messages.XdsContentParserInvalidMediaType, mediaType));
            }
            return ccdDom.GetXdsFormatCodeOfCda();
        }

        /// <summary>
        /// Parses content for the authors required elements.
        /// </summary>
        /// <returns>List&lt;XdsAuthors&gt;.</returns>
        public List<AuthorBo> GetAuthors()
        {
            var authors = new List<AuthorBo>();

            // Produces one AuthorBo per cached author node, in document order; with no author
            // nodes the result is an empty list.
            for (int i = 0; i < ccdAuthorNodes.Count; i++)
            {
                EZNode ccdAuthorNode = ccdAuthorNodes[i];
                // The email address is read from the assignedAuthor child, whose telecom elements
                // ParseEmailAddress searches.
                var author = new AuthorBo
                {
                    Person = ParseAuthorPerson(ccdAuthorNode),
                    Institution = ParseAuthorInstitution(ccdAuthorNode),
                    Role = ParseAuthorRole(ccdAuthorNode),
                    Specialty = ParseAuthorSpecialty(ccdAuthorNode),
                    EmailAddress = ParseEmailAddress(ccdAuthorNode.GetNode("assignedAuthor"))
                };
                authors.Add(author);
            }

            return authors;
        }

        /// <summary>
        /// Gets a single Author Node
        /// </summary>
        /// <param name="ccdAuthorNode">An Xml Node Containing the CCD Author Data</param>
        /// <returns>An XPS Author Node</returns>
        private static string ParseAuthorPerson(EZNode ccdAuthorNode)
        {
            // Builds a caret-delimited person value. With extension E, family L, given F, prefix P
            // and root R, the result is E^L^F^^^P^^^&R&ISO, where the root and ISO follow as
            // ampersand sub-components.
            string authorIdRoot = ccdAuthorNode.GetNodeValue("assignedAuthor/id/@root");
            string authorIdExtension = ccdAuthorNode.GetNodeValue("assignedAuthor/id/@extension");
            string authorLastName = ccdAuthorNode.GetNodeValue("assignedAuthor/assignedPerson/name/family");
            string authorFirstName = ccdAuthorNode.GetNodeValue("assignedAuthor/assignedPerson/name/given");
            string authorPrefixName = ccdAuthorNode.GetNodeValue("assignedAuthor/assignedPerson/name/prefix");
            return "{0}^{1}^{2}^^^{3}^^^&{4}&ISO".FormatStr(authorIdExtension, authorLastName, authorFirstName, authorPrefixName, authorIdRoot);
        }

        private static string ParseAuthorInstitution(EZNode ccdAuthorNode)
        {
            // A missing name element gives an empty string, whatever GetNodeValue would return for
            // no match.
            if (ccdAuthorNode.GetNode("assignedAuthor/representedOrganization/name") == null)
                return "";
            return ccdAuthorNode.GetNodeValue("assignedAuthor/representedOrganization/name");
        }

        private static string ParseAuthorRole(EZNode ccdAuthorNode)
        {
            // A missing participationFunction and an empty one both fall back to PCP.
            var result = ccdAuthorNode.GetNodeValue("participationFunction");
            if (string.IsNullOrEmpty(result))
                result = "PCP";
            return result;
        }

        private static string ParseAuthorSpecialty(EZNode ccdAuthorNode)
        {
            // assignedAuthor/code is read with GetNodeValue; when that gives null or empty, the
            // specialty defaults to Family practice.
            var result = ccdAuthorNode.GetNodeValue("assignedAuthor/code");
            if (result.IsNullOrEmpty())
                result = "Family practice";
            return result;
        }

        /// <summary>
        /// Parses content for a source patient info object.
        /// </summary>
        /// <returns><see cref="XdsPatientBo"/>.</returns>
        public XdsPatientBo GetSourcePatientInfoObject()
        {
            // Uses the same parse as GetSourcePatientInfo but returns structured objects instead
            // of PID strings, copying each address field into an AddressBo.
            XdsPatient patient = ParsePatientFromContent();
            var xdsAddress = new AddressBo
                                 {
                                     AddressLine = patient.Address.AddressLine,
                                     City = patient.Address.City,
                                     Country = patient.Address.Country,
                                     State = patient.Address.State,
                                     ZipCode = patient.Address.ZipCode
                                 };

            return new XdsPatientBo(patient.Id, patient.FirstName, patient.LastName, patient.BirthTime, patient.GenderCode, xdsAddress);
        }

        public string GetPracticeName()
        {
            // Both practice values come from the providerOrganization node cached from patientRole
            // in LoadContent.
            return ccdProviderOrganization.GetNodeValue("name");
        }

        public string GetPracticePhone()
        {
            return ccdProviderOrganization.GetNodeValue("telecom/@value");
        }

        /// <summary>
        /// Gets the xds healthCareFacility Code.
        /// </summary>
        /// <returns>XdsCodeBo.</returns>
        public XdsCodeBo GetHealthCareFacilityCode()
        {
            // Fixed facility code, returned regardless of the loaded document.
            return new XdsCodeBo
            {
                Code = "Outpatient",
                DisplayName = "Outpatient",
                CodingScheme = "Connect-a-thon healthcareFacilityTypeCodes"
            };
        }

        public string GetStyleSheetData()
        {
            // Uses the location captured at load time. A location starting with http, which covers
            // https, is fetched from the web; anything else is read as a file path.
            string styleSheetLocation = styleSheet.StyleSheetLocation;
            if (styleSheetLocation.IsNullOrEmpty())
                return string.Empty;
            return (styleSheetLocation.StartsWith("http"))
                       ? XmlStyleSheetHelpers.RetrieveStyleSheetFromWeb(styleSheetLocation)
                       : XmlStyleSheetHelpers.RetrieveStyleSheetFromFile(styleSheetLocation);
        }

        public string GetStyleSheetUri()
        {
            var styleSheetLocation = styleSheet.StyleSheetLocation;
            var processingInstruction = styleSheet.ProcessingInstruction;
            // With an xml-stylesheet instruction present, returns only the file-name part of the
            // location. Forward slashes count as backslashes for the search, so styles/cda.xsl
            // gives cda.xsl. A location with no separator gives LastIndexOf -1 plus 1, so it
            // returns the whole string. With no instruction the result is an empty string.
            return (processingInstruction != null) ?
                styleSheetLocation.Substring(
                    styleSheetLocation.Replace('/', '\\').LastIndexOf('\\') + 1
                    ) : // OR
                string.Empty;
        }

        public void UpdateStyleSheetReference(string styleSheetUri)
        {
            // Does nothing when the document had no xml-stylesheet instruction. Otherwise it
            // replaces the instruction text with a type and href pair. The cached
            // StyleSheetLocation is left as it was, so GetStyleSheetUri and GetStyleSheetData keep
            // using the original location.
            var processingInstruction = styleSheet.ProcessingInstruction;
            if (processingInstruction == null)
                return;

            processingInstruction.InnerText = "type='text/xsl' href='{0}'".FormatStr(styleSheetUri);
        }

        public byte[] GetXdsByteContent()
        {
            // Serializes the current DOM, including any change from UpdateStyleSheetReference, and
            // encodes it as UTF-8.
            return ccdDom.InnerXml.ToUtf8Bytes();
        }

        public XdsCodeBo GetPracticeSettingsCode()
        {
            // Always returns null; no practice setting is read from the document.
            return null;
        }

        public string GetMimeType() { return "text/xml"; }

        public string GetDocumentTitle()
        {
            return ccdDom.GetDescription();
        }

        public string GetDocumentId()
        {
            // The document id extension and root come from the ClinicalDocument id element, the
            // same shape GetLocalPatientId reads from patientRole.
            return ccdDocumentNode.GetNodeValue("id/@extension");
        }

        public string GetDocumentSourceOid()
        {
            return ccdDocumentNode.GetNodeValue("id/@root");
        }

        /// <summary>
        /// Parse an ITi-49 document for service event code list
        /// </summary>
        /// <returns>XdsCodeBo event code list</returns>
        public List<XdsCodeBo> GetEventCodeList()
        {
            List<XdsCodeBo> eventSet = new List<XdsCodeBo>();
            
            // Event codes are collected only when the document type code is 57016-8; every other
            // document gets an empty list, not null.
            if (ParseTypeCode("code") == "57016-8")
            {
                // The predicate matches templateId elements with this root, and the trailing ..
                // steps back to their parent serviceEvent, so each matching serviceEvent yields
                // one entry.
                EZNodeList nodes = ccdDocumentNode.GetNodes("documentationOf/serviceEvent/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.2.6']/..");

                foreach (EZNode node in nodes)
                {
                    var xdsEvent = new XdsCodeBo
                        {
                            Code = ParseConsentServiceEvent(node, "code"),
                            DisplayName = ParseConsentServiceEvent(node, "displayName"),
                            CodingScheme = ParseConsentServiceEvent(node, "codeSystem")
                        };
                    eventSet.Add(xdsEvent);
                }
            }
            return eventSet;
        }

        private string ParseConsentServiceEvent(EZNode node, string attribute)
        {
            // Reads an attribute of the code child of the given serviceEvent node.
            return node.GetAttributeValue("code", attribute);
        }

        /// <summary>
        /// Gets the list of intended recipients for the document.
        /// </summary>
        public List<IntendedRecipient> GetIntendedRecipients()
        {
            var recipients = new List<IntendedRecipient>();
            // The leading // makes the XPath search the whole document, so matches are not limited
            // to descendants of the ClinicalDocument node.
            EZNodeList ccdIntendedRecipients = ccdDocumentNode.GetNodes("//informationRecipient/intendedRecipient");
            for (int i = 0; i < ccdIntendedRecipients.Count; i++)
            {
                recipients.Add(ParseIntendedRecipient(ccdIntendedRecipients[i]));
            }
            return recipients;
        }

        /// <summary>
        /// Chooses a parser by shape, checked in this order: more than one id uses the provider
        /// Direct address; otherwise more than one receivedOrganization id uses the organization
        /// Direct address; otherwise the single-id parse runs. A node with several ids of its own
        /// therefore takes the provider branch, even when its organization also has several ids,
        /// and that branch then throws.
        /// </summary>
        private static IntendedRecipient ParseIntendedRecipient(EZNode intendedRecipientNode)
        {
            // the expected format of intendedRecipient elements is an investigation interest. It is possible but
            //   not expected that multiple identifiers can be sent. We can do our best with this and grab a direct 
            //   address out of the two or use the first one found.
            if (intendedRecipientNode.GetNodes("id").Count > 1)
                return ParseIntendedRecipientWithProviderDirectAddress(intendedRecipientNode);

            // other similar format, less likely to occur where the standard id is missing and the receivedOrganization id is repeated.
            if (intendedRecipientNode.GetNodes("receivedOrganization/id").Count > 1)
                return ParseIntendedRecipientWithOrganizationDirectAddress(intendedRecipientNode);

            return ParseIntendedRecipientNode(intendedRecipientNode);
        }

        private static IntendedRecipient ParseIntendedRecipientNode(EZNode intendedRecipientNode)
        {
            // expecting only one id, fills in the required id number and domain, but leaves the mail address empty
            IntendedRecipient intendedRecipient = FillBaseRecipientInformation(intendedRecipientNode);
            intendedRecipient.IdNumber = intendedRecipientNode.GetNodeValue("id/@extension");
            intendedRecipient.OrganizationId = intendedRecipientNode.GetNodeValue("receivedOrganization/id/@extension");
            intendedRecipient.IdDomain.Oid = intendedRecipientNode.GetNodeValue("id/@root");
            
            string ridRoot = intendedRecipientNode.GetNodeValue("receivedOrganization/id/@root");
            // When the recipient's own id root is null or empty and the organization id has a
            // root, the organization root becomes the id domain.
            if (intendedRecipient.IdDomain.Oid.IsNullOrEmpty() && !ridRoot.IsNullOrEmpty())
                intendedRecipient.IdDomain.Oid = ridRoot;

            return intendedRecipient;
        }

        private static IntendedRecipient ParseIntendedRecipientWithProviderDirectAddress(EZNode intendedRecipientNode)
        {
            // Selects the id whose root equals the Direct identifier OID; if there is no such id,
            // or its extension is empty, an exception is thrown.
            string idNumber = intendedRecipientNode.GetNodeValue("id[@root='{0}']/@extension".FormatStr(CodingSystem.Direct.Identifier));
            if (string.IsNullOrEmpty(idNumber))
                throw new Exception("Expected provider direct address in intendedRecipient node because multiple identifiers are present.");

            // In this branch the organization may have at most one id; more than one rejects the
            // recipient.
            if (intendedRecipientNode.GetNodes("receivedOrganization/id").Count > 1)
                throw new Exception("Expected only one identifier for the intended recipient organization identifier.");

            IntendedRecipient intendedRecipient = FillBaseRecipientInformation(intendedRecipientNode);
            intendedRecipient.IdNumber = idNumber;
            // The id domain is the Direct identifier regardless of the other ids present.
            intendedRecipient.IdDomain.Oid = CodingSystem.Direct.Identifier;
            intendedRecipient.OrganizationId = intendedRecipientNode.GetNodeValue("receivedOrganization/id/@extension");
            return intendedRecipient;
        }

        private static IntendedRecipient ParseIntendedRecipientWithOrganizationDirectAddress(EZNode intendedRecipientNode)
        {
            string idNumber = intendedRecipientNode.GetNodeValue("receivedOrganization/id[@root='{0}']/@extension".FormatStr(CodingSystem.Direct.Identifier));
            if (string.IsNullOrEmpty(idNumber))
                throw new Exception("Expected organization direct address in intendedRecipient node because multiple identifiers are present.");

            IntendedRecipient intendedRecipient = FillBaseRecipientInformation(intendedRecipientNode);
            intendedRecipient.IdNumber = idNumber;
            intendedRecipient.IdDomain.Oid = CodingSystem.Direct.Identifier;
            // The organization's Direct address serves as both the recipient id number and the
            // organization id.
            intendedRecipient.OrganizationId = idNumber;
            return intendedRecipient;
        }

        private static string ParseEmailAddress(EZNode nodeContainingTelecomNodes)
        {
            // Takes the first telecom whose value starts with mailto, or returns an empty string
            // when there is none. A 20-character value keeps the 13 characters from index 7
            // onward.
            string emailAddress = nodeContainingTelecomNodes.GetNodeValue("telecom[starts-with(@value, 'mailto')]/@value");
            if (emailAddress.IsNullOrEmpty())
                return string.Empty;

            // skip the prefix "mailto:"
            return emailAddress.Substring(7, emailAddress.Length - 7);
        }

        private static IntendedRecipient FillBaseRecipientInformation(EZNode intendedRecipientNode)
        {
            // Sets the fields shared by all three recipient shapes. IdDomain starts with only
            // OidType ISO, and each caller fills in its Oid. AssigningAuthority is left as an
            // empty object.
            var intendedRecipient = new IntendedRecipient
            {
                OrganizationName = intendedRecipientNode.GetNodeValue("receivedOrganization/name"),
                AssigningAuthority = new AssigningAuthorityBo(),
                FamilyName = intendedRecipientNode.GetNodeValue("informationRecipient/name/family"),
                GivenName = intendedRecipientNode.GetNodeValue("informationRecipient/name/given"),
                EmailAddress = ParseEmailAddress(intendedRecipientNode),
                IdDomain = new AssigningAuthorityBo { OidType = "ISO" }
            };

            return intendedRecipient;
        }
    }
}
