/*
 * Parses an iREM XML message into typed objects: message header, patient demographics, location,
 * provider, encounters, allergies, medications, immunizations, documents, HIE documents, lab
 * orders and template table rows. A constructor loads the XML and calls ExtractAllInfo, which runs
 * one extractor per area in a fixed order. Each extractor queries the shared XmlDocument with
 * absolute XPath paths under //iREM and writes into the public properties that the parameterless
 * constructor created. A missing element is skipped, so the matching property keeps its default
 * value. Documents, HIE documents, lab orders, medications and allergies get zero-based Index
 * values in document order, and HIE document content is sorted into pdf, plain text or raw xml.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Core;

namespace GalraNo.Interfaces.QueueManager.IREM
{
    public class IRemReader
    {
        //Result: the reader's input XML object that is converted from String as a parameter in the constructor.
        private XmlDocument iremXml;

        /// <summary>
        /// Creates every collection and container up front, so extractors can add to them and
        /// callers never get a null list. Used alone, it leaves iremXml null and extracts nothing.
        /// </summary>
        public IRemReader()
        {
            MessageDetail = new MessageDetail();
            Demographics = new Demographics();
            Location = new Location();
            Medications = new List<Medication>();
            Provider = new Provider();
            Allergies = new List<Allergy>();
            Immunizations = new List<Immunization>();
            Documents = new List<Document>();
            LabOrders = new List<LabOrder>();
            Encounters = new List<Encounter>();
            HieDocuments = new List<HieDocument>();
            VitalSigns = new List<VitalSign>();
            EquipmentTemplateDataDictionary = new Dictionary<string, List<EquipmentTemplateData>>();
        }

        /// <summary>
        /// Keeps a reference to the caller's XmlDocument and extracts at once. Unlike the string
        /// constructor it catches nothing, so an exception from any extractor reaches the caller.
        /// </summary>
        public IRemReader(XmlDocument xmlDocument) : this()
        {
            iremXml = xmlDocument;
            ExtractAllInfo();
        }

        /// <summary>
        /// Parses the string and then extracts. An empty string skips both steps, which leaves an
        /// empty XmlDocument and the defaults set by the parameterless constructor.
        /// </summary>
        public IRemReader(string xmlString) : this()
        {
            try
            {
                iremXml = new XmlDocument();
                if (xmlString != string.Empty)
                {
                    iremXml.LoadXml(xmlString);
                    ExtractAllInfo();
                }
            }
            catch (Exception ex)
            {
                // A parse or extraction failure is logged instead of thrown, and the document is
                // reset to an empty one. Properties filled by extractors that ran before the
                // failure keep their values.
                iremXml = new XmlDocument();
                Logger.Error("IRemReader constructor threw exception: " + ex);
                Logger.Info("IRemReader setting iremXml to blank.");
            }
        }

        /// <summary>
        /// ExtractMessageDetail must run first, because ExtractProvider reads
        /// MessageDetail.MessageType to choose between the workflow and the encounter provider
        /// paths. ExtractVitalSigns and ExtractEquipmentTemplateDatas both walk the same template
        /// tables, each building its own view of the rows.
        /// </summary>
        private void ExtractAllInfo()
        {
            ExtractMessageDetail();
            ExtractLocation();
            ExtractProvider();
            ExtractDemographics();
            ExtractEncounters();
            ExtractAllergies();
            ExtractMedications();
            ExtractImmunizations();
            ExtractDocuments();
            ExtractHieDocuments();
            ExtractLabs();
            ExtractVitalSigns();
            ExtractEquipmentTemplateDatas();
        }

        //Result: returns the input XML object as a string.
        public string IREMXmlString => iremXml.OuterXml;

        #region Properties
        //Result: reads and stores Message Detail info.
        public MessageDetail MessageDetail { get; set; }

        //Result: reads and stores Demographic Info.
        public Demographics Demographics { get; set; }

        //Result: reads and stores medication info in a list data structure.
        public List<Medication> Medications { get; set; }

        //Result: reads and stores allergy info in a list data structure.
        public List<Allergy> Allergies { get; set; }

        //Result: reads and stores immunization info in a list data structure.
        public List<Immunization> Immunizations { get; set; }

        // Result: reads and stores non-HIE Document info in a list data structure.
        public List<Document> Documents { get; set; }

        /// <summary>
        /// Filled from hie/import/submissionSet, apart from Documents, which come from the document
        /// lists inside encounters.
        /// </summary>
        public List<HieDocument> HieDocuments { get; set; }

        //Result: reads and stores lab order info in a list data structure.
        public List<LabOrder> LabOrders { get; set; }

        //Result: reads and stores encounter info in a list data structure.
        public List<Encounter> Encounters { get; set; }

        //Result: reads and stores location info.
        public Location Location { get; set; }

        //Result: reads and stores provider info.
        public Provider Provider { get; set; }

        /// <summary>
        /// Holds one entry per row of each template table not typed MEDICAL_RECORDS, with that
        /// row's column names and values except SEQ_NO.
        /// </summary>
        public List<VitalSign> VitalSigns { get; set; }

        /// <summary>
        /// Keyed by template table name. Each value lists one EquipmentTemplateData per row,
        /// holding both its columns and its notes.
        /// </summary>
        public Dictionary<String, List<EquipmentTemplateData>> EquipmentTemplateDataDictionary { get; set; }

        #endregion

        #region Extract MessageDetail Info

        /// <summary>
        /// Reads the header purpose into MessageType and then the external system. When the purpose
        /// element is absent, MessageType keeps whatever MessageDetail started with, and
        /// IsHIEDocument later reads that value.
        /// </summary>
        private void ExtractMessageDetail()
        {
            var iremMessageDetail_node = iremXml.SelectSingleNode("//iREM/header/purpose");
            if (iremMessageDetail_node != null)
            {
                MessageDetail.MessageType = iremMessageDetail_node.InnerText;
            }

            ExtractExternalSystem();
        }

        #endregion

        #region Extract Demographics Info

        /// <summary>
        /// Each patient field comes from the first matching element through SelectSingleNode and
        /// keeps its default when the element is missing. External IDs and the home phone are read
        /// by helpers at the end.
        /// </summary>
        private void ExtractDemographics()
        {
            var iremPersonId_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/ids/ngPersonID");
            if (iremPersonId_node != null)
            {
                Demographics.PersonId = iremPersonId_node.InnerText;
            }

            var iremLastName_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/name/lastName");
            if (iremLastName_node != null)
            {
                Demographics.LastName = iremLastName_node.InnerText;
            }

            var iremFirstName_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/name/firstName");
            if (iremFirstName_node != null)
            {
                Demographics.FirstName = iremFirstName_node.InnerText;
            }

            var iremMiddleName_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/name/middleName");
            if (iremMiddleName_node != null)
            {
                Demographics.MiddleName = iremMiddleName_node.InnerText;
            }

            var iremDOB_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/dob");
            if (iremDOB_node != null)
            {
                Demographics.DOB = iremDOB_node.InnerText;
            }

            var iremSex_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/sex");
            if (iremSex_node != null)
            {
                Demographics.Sex = iremSex_node.InnerText;
            }

            var iremSSN_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/ids/ssn");
            if (iremSSN_node != null)
            {
                Demographics.SSN = iremSSN_node.InnerText;
            }

            var personNumber = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/ids/personNumber");
            if (personNumber != null)
            {
                Demographics.PersonNumber = personNumber.InnerText;
            }

            // Only the first externalIDs container is read, but every externalID child inside it
            // is added.
            var externalIds = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/ids/externalIDs");
            if (externalIds != null)
            {
                ExtractExternalIds(externalIds);
            }

            ExtractPatientContactInfo();
        }
        #endregion

        #region Extract Documents Info
        /// <summary>
        /// Clears the list first so it holds only this message's documents. Documents from all
        /// encounters go into one flat list.
        /// </summary>
        private void ExtractDocuments()
        {
            this.Documents.Clear();
            AddAllDocumentsFromNode("//iREM/encounters/encounter/documents/document");
        }

        /// <summary>
        /// One counter is shared across every matched node and advanced by CreateDocument through
        /// ref, so indexes run on across encounters. For example, two encounters holding two
        /// documents and one document give indexes 0, 1 and 2.
        /// </summary>
        private void AddAllDocumentsFromNode(string documentXPath)
        {
            var index = 0;
            var documentNodes = iremXml.SelectNodes(documentXPath);
            foreach (XmlNode documentNode in documentNodes)
            {
                this.Documents.Add(CreateDocument(documentNode, ref index));
            }
        }

        /// <summary>
        /// Builds one Document from its child elements and leaves absent ones at their defaults. It
        /// then stamps the current index and advances the caller's counter.
        /// </summary>
        private Document CreateDocument(XmlNode documentNode, ref int index)
        {
            var document = new Document();
            var iremDescription_node = documentNode.SelectSingleNode("description");
            if (iremDescription_node != null)
            {
                document.Description = iremDescription_node.InnerText;
            }

            var iremSource_node = documentNode.SelectSingleNode("source");
            if (iremSource_node != null)
            {
                document.Source = iremSource_node.InnerText;
            }

            // Every category element is added, and each one points back to the document that owns
            // it.
            var iremCategories = documentNode.SelectNodes("categories/category");
            foreach (XmlNode iremCategory in iremCategories)
            {
                document.Categories.Add(CreateCategory(iremCategory, document));
            }

            var iremContentType_node = documentNode.SelectSingleNode("contentType");
            if (iremContentType_node != null)
            {
                document.ContentType = iremContentType_node.InnerText;
            }

            var iremContentType_Content = documentNode.SelectSingleNode("content");
            if (iremContentType_Content != null)
            {
                document.Content = iremContentType_Content.InnerText;
            }

            document.Index = index;
            index++;
            return document;
        }

        /// <summary>
        /// The category Id is the element's text. OriginalValue is copied only when the
        /// originalValue attribute exists.
        /// </summary>
        private Category CreateCategory(XmlNode categoryNode, Document document)
        {
            var category = new Category();
            category.Id = categoryNode.InnerText;
            if (categoryNode.Attributes["originalValue"] != null)
            {
                category.OriginalValue = categoryNode.Attributes["originalValue"].InnerText;
            }
            category.Document = document;
            return category;
        }

        #endregion

        #region Extract LabOrders Info
        /// <summary>
        /// Walks every labOrder under every encounter. Each order gets a zero-based Index in
        /// document order, and each of its panels gets a position within that order.
        /// </summary>
        private void ExtractLabs()
        {
            var labOrdersNodes = iremXml.SelectNodes("//iREM/encounters/encounter/labs/labOrder");
            var labOrderIndex = 0;
            foreach (XmlNode labOrdersNode in labOrdersNodes)
            {
                var labOrder = new LabOrder();
                var iremId = labOrdersNode.SelectSingleNode("orderNumber");
                if (iremId != null)
                {
                    labOrder.OrderNumber = iremId.InnerText;
                }

                var iremPlacerOrderNum = labOrdersNode.SelectSingleNode("placerOrderNum");
                if (iremPlacerOrderNum != null)
                {
                    labOrder.PlacerOrderNumber = iremPlacerOrderNum.InnerText;
                }

                var iremOriginalPlacerOrderNum = labOrdersNode.SelectSingleNode("originalPlacerOrderNum");
                if (iremOriginalPlacerOrderNum != null)
                {
                    labOrder.OriginalPlacerOrderNumber = iremOriginalPlacerOrderNum.InnerText;
                }

                var iremFillerOrderNum = labOrdersNode.SelectSingleNode("fillerOrderNum");
                if (iremFillerOrderNum != null)
                {
                    labOrder.FillerOrderNumber = iremFillerOrderNum.InnerText;
                }

                var iremStatus = labOrdersNode.SelectSingleNode("status");
                if (iremStatus != null)
                {
                    labOrder.Status = iremStatus.InnerText;
                }

                // GetProviderFromProviderNode returns an empty Provider when orderingProvider is
                // missing, so the LabIndex assignment on the next line always has an object to
                // write to.
                var orderingProviderNode = labOrdersNode.SelectSingleNode("orderingProvider");
                labOrder.Provider = GetProviderFromProviderNode(orderingProviderNode);
                labOrder.Provider.LabIndex = labOrderIndex;

                var panelsNodes = labOrdersNode.SelectNodes("panels/panel");
                // The panel index restarts at zero for each order, because it is declared inside
                // the order loop.
                var labPanelIndex = 0;
                foreach (XmlNode panelsNode in panelsNodes)
                {
                    // OrderNumber has already been read above, so each panel receives the order's
                    // number along with the order index and its own panel index. For the third
                    // panel of the second order, those indexes are 1 and 2.
                    var labPanel = new LabPanel(labOrder.OrderNumber, labOrderIndex, labPanelIndex);
                    var panelDescriptionNode = panelsNode.SelectSingleNode("panelId/description");
                    if (panelDescriptionNode != null)
                    {
                        labPanel.Description = panelDescriptionNode.InnerText;
                    }

                    var panelCodeNode = panelsNode.SelectSingleNode("panelId/code");
                    if (panelCodeNode != null)
                    {
                        labPanel.Code = panelCodeNode.InnerText;
                    }

                    var panelFillerField2Node = panelsNode.SelectSingleNode("fillerField2");
                    if (panelFillerField2Node != null)
                    {
                        labPanel.Producer = panelFillerField2Node.InnerText;
                    }

                    var panelLevelStatus = panelsNode.SelectSingleNode("panelLevelStatus");
                    if (panelLevelStatus != null)
                    {
                        labPanel.PanelLevelStatus = panelLevelStatus.InnerText;
                    }

                    // The ordered test id and the friendly test id are read only when a
                    // galraNoTestId element exists, and each is filled on its own.
                    var galraNoTestIdNode = panelsNode.SelectSingleNode("galraNoTestId");

                    if (galraNoTestIdNode != null)
                    {
                        var galraNoOrderedTestId = galraNoTestIdNode.SelectSingleNode("orderedTestId");
                        if (galraNoOrderedTestId != null)
                        {
                            labPanel.NgOrderedTestId = galraNoOrderedTestId.InnerText;
                        }

                        var galraNoTestId = galraNoTestIdNode.SelectSingleNode("id");
                        if (galraNoTestId != null)
                        {
                            labPanel.UserFriendlyTestId = galraNoTestId.InnerText;
                        }
                    }

                    labOrder.LabPanels.Add(labPanel);
                    labPanelIndex++;
                }

                labOrder.Index = labOrderIndex;
                LabOrders.Add(labOrder);
                labOrderIndex++;
            }
        }
        #endregion

        #region Extract Medications Info

        /// <summary>
        /// Clears the list and rebuilds it from every medication under every encounter. Index is
        /// stored as a string, so the first three medications get 0, 1 and 2 as text.
        /// </summary>
        private void ExtractMedications()
        {
            Medications.Clear();

            var medicationNodes = iremXml.SelectNodes("//iREM/encounters/encounter/medications/medication");
            int medicationIndex = 0;
            foreach (XmlNode node in medicationNodes)
            {
                var medication = new Medication();

                var drugName = node.SelectSingleNode("drugName");
                if (drugName != null)
                {
                    medication.DrugName = drugName.InnerText;
                }

                var quantity = node.SelectSingleNode("quantity");
                if (quantity != null)
                {
                    medication.Quantity = quantity.InnerText;
                }

                var ndcID = node.SelectSingleNode("ndcID");
                if (ndcID != null)
                {
                    medication.NdcID = ndcID.InnerText;
                }

                var unitsID = node.SelectSingleNode("unitsID");
                if (unitsID != null)
                {
                    medication.Unit = unitsID.InnerText;
                }

                var sigText = node.SelectSingleNode("sigText");
                if (sigText != null)
                {
                    medication.SigText = sigText.InnerText;
                }

                medication.Index = medicationIndex.ToString();
                Medications.Add(medication);
                medicationIndex++;
            }
        }
        #endregion

        #region Extract Allergies Info
        /// <summary>
        /// Reads each allergy by scanning its direct children by name. Unknown elements are
        /// ignored, and if a name repeats, the last occurrence wins because each match overwrites
        /// the field. Index is a zero-based string, as for medications.
        /// </summary>
        private void ExtractAllergies()
        {
            Allergies.Clear();

            var allergies = iremXml.SelectNodes("//iREM/encounters/encounter/allergies/allergy");

            var index = 0;

            foreach (XmlNode allergyNode in allergies)
            {
                var allergy = new Allergy();

                foreach (XmlNode childNode in allergyNode.ChildNodes)
                {
                    switch (childNode.Name)
                    {
                        case "code":
                            allergy.Code = childNode.InnerText;
                            break;

                        case "desc":
                            allergy.Desc = childNode.InnerText;
                            break;

                        case "typeDescription":
                            allergy.TypeDescription = childNode.InnerText;
                            break;

                        case "extCode":
                            allergy.ExternalCode = childNode.InnerText;
                            break;

                        case "extTypeID":
                            allergy.ExternalTypeId = childNode.InnerText;
                            break;

                        case "typeID":
                            allergy.TypeId = childNode.InnerText;
                            break;
                    }
                }

                allergy.Index = index.ToString();
                Allergies.Add(allergy);
                index++;
            }
        }
        #endregion

        #region Extract Immunizations Info
        /// <summary>
        /// Uses the same child-name scan as allergies, so the last repeated child wins.
        /// Immunizations receive no Index.
        /// </summary>
        private void ExtractImmunizations()
        {
            Immunizations.Clear();

            var immunizations = iremXml.SelectNodes("//iREM/encounters/encounter/immunizations/immunization");

            foreach (XmlNode immunizationNode in immunizations)
            {
                var immunization = new Immunization();

                foreach (XmlNode childNode in immunizationNode.ChildNodes)
                {
                    switch (childNode.Name)
                    {
                        case "amount":
                            immunization.Amount = childNode.InnerText;
                            break;

                        case "codeText":
                            immunization.CodeText = childNode.InnerText;
                            break;

                        case "unitsCode":
                            immunization.UnitsCode = childNode.InnerText;
                            break;
                    }
                }

                Immunizations.Add(immunization);
            }
        }
        #endregion

        #region Extract Encounters Info

        /// <summary>
        /// Builds one Encounter per encounter element from its direct admitDate and id children.
        /// Nested lists such as documents or labs are read by their own extractors and are not
        /// attached here.
        /// </summary>
        private void ExtractEncounters()
        {
            Encounters.Clear();

            var encounters = iremXml.SelectNodes("//iREM/encounters/encounter");

            foreach (XmlNode encounterNode in encounters)
            {
                var encounter = new Encounter();

                foreach (XmlNode childNode in encounterNode.ChildNodes)
                {
                    switch (childNode.Name)
                    {
                        case "admitDate":
                            encounter.AdmitDate = childNode.InnerText;
                            break;

                        case "id":
                            encounter.Id = childNode.InnerText;
                            break;
                    }
                }

                Encounters.Add(encounter);
            }
        }

        #endregion

        #region Extract Location Info

        /// <summary>
        /// Takes the first location id in document order across all encounters. Location ids of
        /// later encounters are ignored.
        /// </summary>
        private void ExtractLocation()
        {
            var iremLocationId_node_list = iremXml.SelectNodes("//iREM/encounters/encounter/location/id");
            if (iremLocationId_node_list != null && iremLocationId_node_list.Count > 0)
            {
                Location.LocationId = iremLocationId_node_list[0].InnerText;
            }
        }

        #endregion

        #region Extract Provider Info

        /// <summary>
        /// Uses only the first provider node. It copies the four fields into the Provider created
        /// by the constructor, so the property keeps pointing at the same object.
        /// </summary>
        private void ExtractProvider()
        {
            var providerNodeList = GetProviderNodeList();
            if (providerNodeList != null && providerNodeList.Count > 0)
            {
                var provider = GetProviderFromProviderNode(providerNodeList[0]);

                Provider.ProviderId = provider.ProviderId;
                Provider.FirstName = provider.FirstName;
                Provider.MiddleName = provider.MiddleName;
                Provider.LastName = provider.LastName;
            }
        }

        /// <summary>
        /// A null node gives a Provider with default fields, so callers can pass the result of
        /// SelectSingleNode straight in. Within a node, each missing child leaves its field at the
        /// default.
        /// </summary>
        private Provider GetProviderFromProviderNode(XmlNode providerNode)
        {
            var provider = new Provider();
            if (providerNode != null)
            {
                var node_ProviderId = providerNode.SelectSingleNode("id");
                if (node_ProviderId != null)
                {
                    provider.ProviderId = node_ProviderId.InnerText;
                }

                var node_FirstName = providerNode.SelectSingleNode("name/firstName");
                if (node_FirstName != null)
                {
                    provider.FirstName = node_FirstName.InnerText;
                }

                var node_MiddleName = providerNode.SelectSingleNode("name/middleName");
                if (node_MiddleName != null)
                {
                    provider.MiddleName = node_MiddleName.InnerText;
                }

                var node_LastName = providerNode.SelectSingleNode("name/lastName");
                if (node_LastName != null)
                {
                    provider.LastName = node_LastName.InnerText;
                }
            }
            return provider;
        }

        /// <summary>
        /// HIE document messages keep their providers under workflow/providers, and every other
        /// message type uses the encounter provider. This needs MessageDetail.MessageType to have
        /// been read already.
        /// </summary>
        private XmlNodeList GetProviderNodeList()
        {
            return iremXml.SelectNodes(IsHIEDocument() ? "//iREM/workflow/providers/provider" : "//iREM/encounters/encounter/provider");
        }

        private bool IsLabMessage()
        {
            return MessageDetail.MessageType.ToUpper() == Purpose.EXTERNALLABRESULTS.ToString().ToUpper();
        }

        /// <summary>
        /// Both sides are upper-cased, so the match ignores case: a purpose of externalHieDocument
        /// matches the enum name EXTERNALHIEDOCUMENT.
        /// </summary>
        private bool IsHIEDocument()
        {
            return MessageDetail.MessageType.ToUpper() == Purpose.EXTERNALHIEDOCUMENT.ToString().ToUpper();
        }

        #endregion

        #region Extract Patient Contact Info

        private void ExtractPatientContactInfo()
        {
            ExtractPatientHomePhone();
        }

        /// <summary>
        /// Writes into the nested ContactInfo.Home object, which must already exist on
        /// Demographics, because this only assigns its Number.
        /// </summary>
        private void ExtractPatientHomePhone()
        {
            var iremPatientHomePhoneNumber_node = iremXml.SelectSingleNode("//iREM/demographics/patientInfo/contactInfo/home/number");
            if (iremPatientHomePhoneNumber_node != null)
            {
                Demographics.ContactInfo.Home.Number = iremPatientHomePhoneNumber_node.InnerText;
            }
        }

        #endregion

        #region Extract External System

        /// <summary>
        /// Name and id are read separately, so either can be present without the other. Both are
        /// written to MessageDetail.ExternalSystem, which must already exist.
        /// </summary>
        private void ExtractExternalSystem()
        {
            var iremExternalSystemName_node = iremXml.SelectSingleNode("//iREM/header/externalSystem/name");
            if (iremExternalSystemName_node != null)
            {
                MessageDetail.ExternalSystem.Name = iremExternalSystemName_node.InnerText;
            }

            var iremExternalSystemId_node = iremXml.SelectSingleNode("//iREM/header/externalSystem/id");
            if (iremExternalSystemId_node != null)
            {
                MessageDetail.ExternalSystem.Id = iremExternalSystemId_node.InnerText;
            }
        }

        #endregion

        #region Extract HIE Documents Info

        /// <summary>
        /// Clears the list and rebuilds it from the HIE submission set, a path outside the
        /// encounters block.
        /// </summary>
        private void ExtractHieDocuments()
        {
            HieDocuments.Clear();
            AddAllHieDocumentsFromNode("//iREM/hie/import/submissionSet/documents/hieDocument");
        }

        /// <summary>
        /// As with encounter documents, one counter shared through ref numbers the HIE documents
        /// from zero in document order.
        /// </summary>
        private void AddAllHieDocumentsFromNode(string xPath)
        {
            var index = 0;
            var documentNodes = iremXml.SelectNodes(xPath);
            foreach (XmlNode documentNode in documentNodes)
            {
                HieDocuments.Add(CreateHieDocument(documentNode, ref index));
            }
        }

        /// <summary>
        /// A hieDocument with no content element still gets an index, with its other fields at
        /// their defaults. When content exists, the decoded image form is tried first, and the raw
        /// xml form is used whenever that attempt returns null.
        /// </summary>
        private HieDocument CreateHieDocument(XmlNode hieDocumentNode, ref int index)
        {
            var hieDocument = new HieDocument();
            var iremContentType_Content = hieDocumentNode.SelectSingleNode("content");
            if (iremContentType_Content != null)
            {
                hieDocument = CreateHieDocumentImageIfExists(iremContentType_Content) ?? CreateHieDocumentWithoutImage(iremContentType_Content);
            }

            hieDocument.Index = index;
            index++;
            return hieDocument;
        }

        /// <summary>
        /// The fallback keeps the content text exactly as found and labels it xml.
        /// </summary>
        private HieDocument CreateHieDocumentWithoutImage(XmlNode content)
        {
            return new HieDocument { Content = content.InnerText, ContentType = "xml" };
        }

        /// <summary>
        /// Passes the content through EncodingHelper, parses the result as XML, and takes the first
        /// text element whose parent is nonXMLBody. Only local names are compared, so any namespace
        /// is accepted. A FormatException or XmlException makes it return null instead of throwing,
        /// which lets the caller fall back.
        /// </summary>
        private HieDocument CreateHieDocumentImageIfExists(XmlNode content)
        {
            var hieDocument = new HieDocument();
            XDocument iremDocument;
            try
            {
                var asciiString = EncodingHelper.GetAsciiStringFromBase64String(content.InnerText);

                // An empty decoded string is treated as having no image and goes straight to the
                // fallback.
                if (string.IsNullOrEmpty(asciiString)) return null;

                iremDocument = XDocument.Parse(asciiString);
            }
            catch (FormatException)
            {
                return null;
            }
            catch (XmlException)
            {
                return null;
            }
            var iremContentNode = iremDocument.Elements();

            // A missing mediaType attribute is replaced by an empty one, so the switch below sees
            // an empty string and takes the default case.
            var iremContent = iremContentNode.Descendants()
                .Where(s => s.Name.LocalName == "text" && s.Parent != null && s.Parent.Name.LocalName == "nonXMLBody")
                .Select(s => new {document = s.Value, mediaType = (s.Attribute("mediaType") ?? new XAttribute("mediaType", "")).Value})
                .FirstOrDefault();

            if (iremContent == null) return null;
            // The media type is lowercased before matching, so Application/PDF becomes pdf and
            // text/plain becomes asc. Any other type returns null, and the whole document is then
            // kept as xml.
            switch (iremContent.mediaType.ToLower())
            {
                case "application/pdf":
                    hieDocument.ContentType = "pdf";
                    break;

                case "text/plain":
                    hieDocument.ContentType = "asc";
                    break;

                default:
                    return null;
            }
            // The stored content is the value of the text element alone, not the whole decoded
            // XML.
            hieDocument.Content = iremContent.document;
            return hieDocument;
        }

        #endregion

        #region Extract VitalSigns Info
        private void ExtractVitalSigns()
        {
            VitalSigns.Clear();

            ExtractTemplateTable();
        }

        /// <summary>
        /// Every table must carry a type attribute, because a missing one makes the Value access
        /// throw. Tables typed MEDICAL_RECORDS, in any letter case, are skipped.
        /// </summary>
        private void ExtractTemplateTable()
        {
            var tableNodes = iremXml.SelectNodes("//iREM/template/tables/table");

            foreach (XmlNode tableNode in tableNodes)
            {
                if (!tableNode.Attributes.GetNamedItem("type").Value.ToUpper().Equals("MEDICAL_RECORDS"))
                {
                    ExtractTemplateRows(tableNode);
                }
            }
        }
        private void ExtractTemplateRows(XmlNode tableNode)
        {
            var rowNodes = tableNode.SelectNodes("row");
            foreach(XmlNode rowNode in rowNodes)
            {
                ExtractTemplateColumns(rowNode);
            }
        }
        /// <summary>
        /// Creates one VitalSign per row, even when the row has only a SEQ_NO column and so yields
        /// no data points. Every column must have both name and value attributes.
        /// </summary>
        private void ExtractTemplateColumns (XmlNode rowNode)
        {
            var vitalSign = new VitalSign();
            var columnNodes = rowNode.SelectNodes("column");

            foreach (XmlNode columnNode in columnNodes)
            {
                var name = columnNode.Attributes.GetNamedItem("name").Value;
                var value = columnNode.Attributes.GetNamedItem("value").Value; 
                // SEQ_NO is dropped in any letter case, so a row with SEQ_NO, pulse and
                // temperature columns keeps only pulse and temperature.
                if(!name.ToUpper().Equals("SEQ_NO"))
                {
                    vitalSign.VitalSignsDataPoints.Add(name, value);
                }
            }
            VitalSigns.Add(vitalSign);
        }
        #endregion

        #region Extract EquipmentTemplateDatas Info
        private void ExtractEquipmentTemplateDatas()
        {
            EquipmentTemplateDataDictionary.Clear();
            ExtractEquipmentTemplateTables();
        }

        /// <summary>
        /// Walks the same tables as the vital signs, but groups rows by the table's name attribute.
        /// Dictionary.Add throws ArgumentException if two such tables share a name, which stops
        /// extraction.
        /// </summary>
        private void ExtractEquipmentTemplateTables()
        {
            var tableNodes = iremXml.SelectNodes("//iREM/template/tables/table");

            foreach (XmlNode tableNode in tableNodes)
            {
                if (!tableNode.Attributes.GetNamedItem("type").Value.ToUpper().Equals("MEDICAL_RECORDS"))
                {
                    var equipmentTemplateDatas = new List<EquipmentTemplateData>();
                    ExtractEquipmentTemplateRows(tableNode, equipmentTemplateDatas);
                    EquipmentTemplateDataDictionary.Add(tableNode.Attributes.GetNamedItem("name").Value, equipmentTemplateDatas);
                }
            }
        }
        /// <summary>
        /// For each row, columns are added first and then notes, all into the same
        /// EquipmentTemplateDataPoints collection.
        /// </summary>
        private void ExtractEquipmentTemplateRows(XmlNode tableNode, List<EquipmentTemplateData> equipmentTemplateDatas)
        {
            var rowNodes = tableNode.SelectNodes("row");
            foreach (XmlNode rowNode in rowNodes)
            {
                var equipmentTemplateData = new EquipmentTemplateData();
                ExtractEquipmentTemplateColumns(rowNode, equipmentTemplateData);
                ExtractEquipmentTemplateNotes(rowNode, equipmentTemplateData);

                equipmentTemplateDatas.Add(equipmentTemplateData);
            }
        }

        /// <summary>
        /// Unlike the vital signs, SEQ_NO columns are kept here.
        /// </summary>
        private void ExtractEquipmentTemplateColumns(XmlNode rowNode, EquipmentTemplateData equipmentTemplateData)
        {
            var columnNodes = rowNode.SelectNodes("column");

            foreach (XmlNode columnNode in columnNodes)
            {
                var name = columnNode.Attributes.GetNamedItem("name").Value;
                var value = columnNode.Attributes.GetNamedItem("value").Value;
                equipmentTemplateData.EquipmentTemplateDataPoints.Add(name, value);
            }
        }

        /// <summary>
        /// Notes carry name and value attributes just like columns and are stored in the same
        /// collection as them.
        /// </summary>
        private void ExtractEquipmentTemplateNotes(XmlNode rowNode, EquipmentTemplateData equipmentTemplateData)
        {
            var noteNodes = rowNode.SelectNodes("note");

            foreach (XmlNode noteNode in noteNodes)
            {
                var name = noteNode.Attributes.GetNamedItem("name").Value;
                var value = noteNode.Attributes.GetNamedItem("value").Value;
                equipmentTemplateData.EquipmentTemplateDataPoints.Add(name, value);
            }
        }

        #endregion

        /// <summary>
        /// Adds one PersonExternalId per externalID child to Demographics.PersonExternalIds. A
        /// missing id or externalSystemID element leaves that property at its default, while a
        /// present but empty one is stored as string.Empty.
        /// </summary>
        private void ExtractExternalIds(XmlNode externalIds)
        {
            foreach (XmlNode externalIdNode in externalIds.SelectNodes("externalID"))
            {
                var personExternlalId = new PersonExternalId();

                if (externalIdNode.SelectSingleNode("id") != null)
                    personExternlalId.ExternalId = !string.IsNullOrEmpty(externalIdNode.SelectSingleNode("id").InnerText) ? externalIdNode.SelectSingleNode("id").InnerText : string.Empty;

                if (externalIdNode.SelectSingleNode("externalSystemID") != null)
                    personExternlalId.ExternalSystemId = !string.IsNullOrEmpty(externalIdNode.SelectSingleNode("externalSystemID").InnerText) ? externalIdNode.SelectSingleNode("externalSystemID").InnerText : string.Empty;

                this.Demographics.PersonExternalIds.Add(personExternlalId);
            }
        }
    }
}
