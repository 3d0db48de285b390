/*
 * Edits an iREM patient-record XML message in place and records audit entries for many of the
 * edits. The constructor or the IRemXml setter loads the text into one shared EZDom. Every public
 * Change, Clear and Get method then reads or rewrites that same document through XPath queries,
 * and IRemXml returns the edited XML. Most audited edits read the old value first, write the new
 * one, then append a ValueChange to dataTrail, which nothing in this class clears. Index arguments
 * count matching elements across the whole document in document order, not within one encounter.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.IREM.Edit
{
    public class IRemEditor : IIRemEditor
    {
        private ICoreLogger logger;
        /// <summary>
        /// When a load fails this is replaced by a new empty EZDom, so PreserveWhitespace has to be
        /// set again on each new instance.
        /// </summary>
        private EZDom xmlDocument = new EZDom();
        /// <summary>
        /// Audit entries build up here in call order. Loading new XML through IRemXml does not
        /// reset them.
        /// </summary>
        private List<ValueChange> dataTrail = new List<ValueChange>();

        /// <summary>
        /// PreserveWhitespace is set before the first load because XmlDocument keeps whitespace
        /// nodes only when the flag is on during loading. A message that fails to parse leaves an
        /// empty document instead of throwing.
        /// </summary>
        public IRemEditor(string xmlMessage, ICoreLogger logger)
        {
            if ( null == logger ) { throw new ArgumentNullException( "logger" ); }
            this.logger = logger;
            xmlDocument.PreserveWhitespace = true;
            this.LoadXmlString(xmlMessage);
        }

        /// <summary>
        /// The getter serializes the current, edited document. The setter replaces the whole
        /// document but keeps the existing audit trail.
        /// </summary>
        public string IRemXml
        {
            get { return xmlDocument.OuterXml; }
            set { this.LoadXmlString(value); }
        }

        /// <summary>
        /// Any exception from LoadXml, including one for malformed input, is swallowed without
        /// logging and leaves an empty document. A parse error therefore only shows up later, as
        /// nodes that the edit methods cannot find.
        /// </summary>
        private void LoadXmlString(string xml)
        {
            try
            {
                xmlDocument.LoadXml(xml);
            }
            catch
            {
                xmlDocument = new EZDom();
                xmlDocument.PreserveWhitespace = true;
            }
        }

        /// <summary>
        /// Returns the live list rather than a copy, so callers see entries added by later edits
        /// and can alter the trail themselves.
        /// </summary>
        public List<ValueChange> DataTrail
        {
            get
            {
                return dataTrail;
            }
        }

        #region IIRemEditor Members

        /// <summary>
        /// Runs the four audited person changes in order, then writes SSN and person number without
        /// audit entries. ChangePersonDOB and ChangePersonSex catch their own exceptions, but
        /// ChangePersonID and ChangePersonName do not. A failure in either of those two skips every
        /// later step and is logged here once.
        /// </summary>
        public void ChangePerson(Demographics person)
        {
            try
            {
                ChangePersonID(person);
                ChangePersonName(person);
                ChangePersonDOB(person);
                ChangePersonSex(person);

                xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/ids/ssn", person.SSN);
                xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/ids/personNumber", person.PersonNumber);
            }
            catch (Exception e)
            {
                logger.Error("IRemEditor.ChangePerson threw exception: " + e);
            }
        }

        /// <summary>
        /// The old name is built as "Last, First Middle" from the three nodes before they are
        /// overwritten, for example "Lastname, Firstname M". The new side of the audit entry is
        /// person.FullNameText, so its format follows that property, not this pattern. Exceptions
        /// reach the caller.
        /// </summary>
        public void ChangePersonName(Demographics person)
        {
            string originalFullName = xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/name/lastName") + ", " + xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/name/firstName") + " " + xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/name/middleName");

            xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/name/lastName", person.LastName);
            xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/name/firstName", person.FirstName);
            xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/name/middleName", person.MiddleName);

            dataTrail.Add(new ValueChange(string.Empty, string.Empty, originalFullName, person.FullNameText, "Person Name"));
        }

        /// <summary>
        /// The old value is read before the write so the audit entry pairs old and new. An
        /// exception is logged, and no entry is added if it happens before the Add.
        /// </summary>
        public void ChangePersonDOB(Demographics person)
        {
            try
            {
                string original = xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/dob");
                xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/dob", person.DOB);
                dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, person.DOB, "Person DOB"));
            }
            catch (Exception e)
            {
                logger.Error("IRemEditor.ChangePersonDOB threw exception: " + e);
            }
        }

        /// <summary>
        /// Follows the same read, write and audit steps as ChangePersonDOB, applied to the sex
        /// node.
        /// </summary>
        public void ChangePersonSex(Demographics person)
        {
            try
            {
                string original = xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/sex");
                xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/sex", person.Sex);
                dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, person.Sex, "Person Sex"));
            }
            catch (Exception e)
            {
                logger.Error("IRemEditor.ChangePersonSex threw exception: " + e);
            }
        }

        /// <summary>
        /// Has no catch, so its exceptions reach ChangePerson's handler. The audit label is
        /// "PersonID".
        /// </summary>
        private void ChangePersonID(Demographics person)
        {
            string original = xmlDocument.GetNodeValue("//iREM/demographics/patientInfo/ids/ngPersonID");
            xmlDocument.SetNodeValue("//iREM/demographics/patientInfo/ids/ngPersonID", person.PersonId);

            dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, person.PersonId, "PersonID"));
        }

        /// <summary>
        /// Returns without any change or audit entry when the index text is not an integer, or when
        /// it is at or past the count of allergy elements across all encounters. For example, with
        /// two encounters holding two allergies each, "3" selects the second allergy of the second
        /// encounter and "4" is rejected.
        /// </summary>
        public void ChangeAllergy(string indexToChange, Allergy newAllergy)
        {
            int allergyIndex = 0;

            try
            {
                allergyIndex = Convert.ToInt32(indexToChange);
            }
            catch (Exception ex)
            {
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") called but Index was not a valid value.");
                logger.Error("IRemEditor.ChangeAllergy(" + indexToChange + ") threw exception: " + ex);
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") returning unmodified IREM.");
                return;
            }

            XmlNodeList allergyNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter/allergies/allergy");

            if (allergyIndex >= allergyNodes.Count)
            {
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") called but Index was out of range.");
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") returning unmodified IREM.");
                return;
            }

            XmlNode allergyNode = allergyNodes[allergyIndex];
            ChangeAllergyNode(allergyNode, newAllergy);
        }

        /// <summary>
        /// Adds two audit entries per call. The first records the external code and type, which are
        /// only read here, so its old and new values are the same string. The second records old
        /// and new code and type. The desc and typeDescription elements are written but not
        /// audited.
        /// </summary>
        private void ChangeAllergyNode(XmlNode allergyNode, Allergy newAllergy)
        {
            //Audit note: tracking ExternalCode and External Type.
            XmlNode extCode = allergyNode.SelectSingleNode("extCode");
            XmlNode extType = allergyNode.SelectSingleNode("extTypeID");

            string tempOriginal = string.Empty;
            string tempDest = string.Empty;

            if (null != extCode) { tempOriginal = extCode.InnerText; }
            if (null != extType) { tempDest = extType.InnerText; }

            // With extCode "A1" and extTypeID "2" this yields "Ext Code:A1, Ext Type: 2". A
            // missing element contributes an empty value.
            string tempOrig = "Ext Code:" + tempOriginal + ", Ext Type: " + tempDest;

            dataTrail.Add(new ValueChange(string.Empty, string.Empty, tempOrig, tempOrig, "External Allergy Info"));

            //Audit note: logging original data BEFORE changing it.
            XmlNode codeNode = allergyNode.SelectSingleNode("code");
            XmlNode typeNode = allergyNode.SelectSingleNode("typeID");
            XmlNode descNode = allergyNode.SelectSingleNode("desc");
            XmlNode typeDescNode = allergyNode.SelectSingleNode("typeDescription");

            //Audit note: Get CODE and TYPE

            string tempOriginalData = string.Empty;
            // A missing child element is created and appended at the end of the allergy, and its
            // old value is recorded as empty. The same create-or-overwrite pattern follows for
            // typeID, desc and typeDescription.
            if (null != codeNode)
            {
                tempOriginalData = codeNode.InnerText;
                codeNode.InnerText = newAllergy.Code;
            }
            else
            {
                XmlElement newCodeNode = xmlDocument.CreateElement("code");
                newCodeNode.InnerText = newAllergy.Code;
                allergyNode.AppendChild(newCodeNode);
            }

            string tempTypeId = string.Empty;
            if (null != typeNode)
            {
                tempTypeId = typeNode.InnerText;
                typeNode.InnerText = newAllergy.TypeId;
            }
            else
            {
                XmlElement newTypeIDNode = xmlDocument.CreateElement("typeID");
                newTypeIDNode.InnerText = newAllergy.TypeId;
                allergyNode.AppendChild(newTypeIDNode);
            }

            if (null != descNode)
            {
                descNode.InnerText = newAllergy.Desc;
            }
            else
            {
                XmlElement newDescNode = xmlDocument.CreateElement("desc");
                newDescNode.InnerText = newAllergy.Desc;
                allergyNode.AppendChild(newDescNode);
            }

            if (null != typeDescNode)
            {
                typeDescNode.InnerText = newAllergy.TypeDescription;
            }
            else
            {
                XmlElement newTypeDescNode = xmlDocument.CreateElement("typeDescription");
                newTypeDescNode.InnerText = newAllergy.TypeDescription;
                allergyNode.AppendChild(newTypeDescNode);
            }

            // With old code "X1", no typeID element, and a new allergy with code "Y2" and type
            // "5", the entry pairs "Code:X1 Type:" with "Code:Y2 Type:5".
            string original = "Code:" + tempOriginalData + " Type:" + tempTypeId;
            string dest = "Code:" + newAllergy.Code + " Type:" + newAllergy.TypeId;
            dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, dest, "Internal Allergy Info"));
        }

        /// <summary>
        /// Replaces one allergy with one clone per entry in newAllergies. Each clone is rewritten
        /// through ChangeAllergyNode, so each adds two audit entries. The index rules match the
        /// single-allergy overload.
        /// </summary>
        public void ChangeAllergy(string indexToChange, List<Allergy> newAllergies)
        {
            int allergyIndex;

            try
            {
                allergyIndex = Convert.ToInt32(indexToChange);
            }
            catch (Exception ex)
            {
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") called but Index was not a valid value.");
                logger.Error("IRemEditor.ChangeAllergy(" + indexToChange + ") threw exception: " + ex);
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") returning unmodified IREM.");
                return;
            }

            XmlNodeList allergyNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter/allergies/allergy");

            if (allergyNodes != null && allergyIndex >= allergyNodes.Count)
            {
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") called but Index was out of range.");
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") returning unmodified IREM.");
                return;
            }

            XmlNode allergyNode = allergyNodes[allergyIndex];
            // The copies are appended at the end of the allergy's own allergies element, so the
            // replaced allergy loses its place in the order but stays in its encounter.
            CopyAndAppendAllergyNode(allergyNode, newAllergies);
            // Removal runs after the copy and queries again by the same index. It still reaches
            // the original because the copies sit after it in document order, and nothing before
            // it moved. If newAllergies is null or empty, nothing is appended but the original is
            // still removed.
            RemoveAllergyNode(allergyIndex);
        }

        /// <summary>
        /// The index counts allergy elements across every encounter. An index at or past the count
        /// is logged under the ChangeAllergy name and changes nothing.
        /// </summary>
        public void RemoveAllergyNode(int indexToChange)
        {
            XmlNodeList allergyNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter/allergies/allergy");

            if (allergyNodes != null && indexToChange >= allergyNodes.Count)
            {
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") called but Index was out of range.");
                logger.Info("IRemEditor.ChangeAllergy(" + indexToChange + ") returning unmodified IREM.");
                return;
            }
            XmlNode allergiesNode = allergyNodes[indexToChange].ParentNode;
            //Remove the original
            allergiesNode.RemoveChild(allergyNodes[indexToChange]);
        }

        /// <summary>
        /// Each clone is taken from the unchanged source node, so every copy starts from the
        /// original's fields, including extCode and extTypeID, before its code, type and
        /// descriptions are overwritten. Copies are appended after the existing allergies of the
        /// same parent, in list order.
        /// </summary>
        public void CopyAndAppendAllergyNode(XmlNode sourceAllergy, List<Allergy> newAllergies)
        {
            if (sourceAllergy == null)
            {
                logger.Info("CopyAndAppendAllergyNode : sourceAllergy is null.");
                return;
            }
            if (newAllergies == null || newAllergies.Count == 0)
            {
                logger.Info("CopyAndAppendAllergyNode : newAllergies list is null or empty.");
                return;
            }

            XmlNode allergiesNode = sourceAllergy.ParentNode;
            foreach (Allergy newAllergy in newAllergies)
            {
                // Clone is deep and the copy belongs to the same document, so ChangeAllergyNode
                // can add new child elements to it and it can be appended to the source's parent.
                XmlNode newAllergyNode = sourceAllergy.Clone();
                ChangeAllergyNode(newAllergyNode, newAllergy);
                allergiesNode.AppendChild(newAllergyNode);
            }
        }

        /// <summary>
        /// Updates only the ndcID, drugName and unitsID elements that already exist. Missing ones
        /// are neither created nor audited, so a medication that has none of them stays unchanged
        /// and produces no audit entry. The index counts medication elements across all encounters.
        /// </summary>
        public void ChangeMedication(int indexToChange, Medication newMedicationInfo)
        {
            EZNodeList medicationNodes = xmlDocument.GetNodes("//iREM/encounters/encounter/medications/medication");

            if (indexToChange >= medicationNodes.Count)
            {
                logger.Info("IRemEditor.ChangeMedication(" + indexToChange + ") called but Index was out of range.");
                logger.Info("IRemEditor.ChangeMedication(" + indexToChange + ") returning unmodified IREM.");
                return;
            }

            EZNode medNode = medicationNodes[indexToChange];

            XmlNode ndcIdNode = medNode.InnerNode.SelectSingleNode("ndcID");
            if (ndcIdNode != null)
            {
                string before = ndcIdNode.InnerText;
                ndcIdNode.InnerText = newMedicationInfo.NdcID;

                dataTrail.Add(new ValueChange(string.Empty, string.Empty, before, newMedicationInfo.NdcID, "NDCID"));
            }

            XmlNode drugNameNode = medNode.InnerNode.SelectSingleNode("drugName");
            if (drugNameNode != null)
            {
                string before = drugNameNode.InnerText;
                drugNameNode.InnerText = newMedicationInfo.DrugName;

                dataTrail.Add(new ValueChange(string.Empty, string.Empty, before, newMedicationInfo.DrugName, "Drug Name"));
            }

            XmlNode unitsIdNode = medNode.InnerNode.SelectSingleNode("unitsID");
            if (unitsIdNode != null)
            {
                string before = unitsIdNode.InnerText;
                unitsIdNode.InnerText = newMedicationInfo.Unit;

                dataTrail.Add(new ValueChange(string.Empty, string.Empty, before, newMedicationInfo.Unit, "Drug UnitsID"));
            }
        }

        /// <summary>
        /// Clears by position through ChangeLabOrderNumber. Both count labOrder elements, and only
        /// lab orders that already have an order number are cleared.
        /// </summary>
        public void ClearAllLabOrderNumbers()
        {
            XmlNodeList orderNumberNodes = GetLabOrderNodeList();

            for (int i = 0; i < orderNumberNodes.Count; i++)
            {
                XmlNode orderNumberNode = orderNumberNodes[i].SelectSingleNode("orderNumber");
                // Passes the same position i to ChangeLabOrderNumber, which queries the list again
                // on each call. Clearing writes an empty string and adds one audit entry for each
                // cleared order.
                if (orderNumberNode != null) { this.ChangeLabOrderNumber(i, string.Empty); }
            }
        }

        /// <summary>
        /// Empties every placerOrderNum element directly, without audit entries, unlike
        /// ChangeLabPlacerOrderNumber. Lab orders that lack the element are left without one.
        /// </summary>
        public void ClearAllLabPlacerOrderNumbers()
        {
            XmlNodeList orderNumberNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter/labs/labOrder/placerOrderNum");

            foreach (XmlNode orderNumberNode in orderNumberNodes)
            {
                this.ChangeLabPlacerOrderNumberNode(orderNumberNode, string.Empty);
            }
        }

        private void ChangeLabPlacerOrderNumberNode(XmlNode placerNode, string newPlacerNumber)
        {
            placerNode.InnerText = newPlacerNumber;
        }

        /// <summary>
        /// Every index-based lab method uses this query, so lab order indexes count labOrder
        /// elements across all encounters in document order.
        /// </summary>
        private XmlNodeList GetLabOrderNodeList()
        {
            XmlNodeList labOrders = xmlDocument.SelectNodes("//iREM/encounters/encounter/labs/labOrder");
            return labOrders;
        }

        private XmlNodeList GetEncounterNodeList()
        {
            XmlNodeList encounters = xmlDocument.SelectNodes("//iREM/encounters/encounter");
            return encounters;
        }

        /// <summary>
        /// Changes the order number for a specific lab order node of the iREM.
        /// </summary>
        /// <param name="orderIndex">The zero based index of the node to change.  This value is the index
        /// to a list of ALL lab order nodes.  For example, index zero refers to the first of all lab order nodes,
        /// while index one refers to the second of all lab order nodes. Set to SET ALL LabOrderNumbers to -1 </param>
        /// <param name="newOrderNumber">The new order number value.</param>
        public void ChangeLabOrderNumber(int orderIndex, string newOrderNumber)
        {
            XmlNodeList labOrders = GetLabOrderNodeList();

            int loop = 0;
            XmlNode orderNode;
            XmlElement newNode;
            foreach (XmlNode labOrder in labOrders)
            {
                // Any negative index, not only -1, matches every lab order. An index at or past
                // the count matches none and changes nothing, without logging.
                if (loop == orderIndex || orderIndex < 0)
                {
                    orderNode = labOrder.SelectSingleNode("orderNumber");
                    if (orderNode == null)
                    {
                        newNode = xmlDocument.CreateElement("orderNumber");
                        newNode.InnerText = newOrderNumber;
                        labOrder.AppendChild(newNode);
                        // The audit label appends the position and then a literal "1", so lab
                        // order 2 is labelled "Lab Order21". A newly created element is recorded
                        // with an empty old value.
                        this.dataTrail.Add(new ValueChange(string.Empty, string.Empty, string.Empty, newOrderNumber, "Lab Order" + loop + "1"));
                    }
                    else
                    {
                        string before = orderNode.InnerText;
                        orderNode.InnerText = newOrderNumber;
                        this.dataTrail.Add(new ValueChange(string.Empty, string.Empty, before, newOrderNumber, "Lab Order" + loop + "1"));
                    }
                }
                loop++;
            }
        }

        /// <summary>
        /// Uses the same index rules as ChangeLabOrderNumber, including a negative index meaning
        /// every lab order. The old value is read through EZNode before the element is created or
        /// overwritten. An audit entry with the same label format is added in both cases.
        /// </summary>
        public void ChangeLabPlacerOrderNumber(int orderIndex, string placerOrderNumber)
        {
            XmlNodeList labOrders = GetLabOrderNodeList();

            int loop = 0;
            foreach (XmlNode labOrderNode in labOrders)
            {
                if (loop == orderIndex || orderIndex < 0)
                {
                    EZNode eznode = new EZNode(labOrderNode);
                    string original = eznode.GetNodeValue("placerOrderNum");

                    XmlNode placerNode = labOrderNode.SelectSingleNode("placerOrderNum");
                    if (placerNode == null)
                    {
                        XmlElement newNode = xmlDocument.CreateElement("placerOrderNum");
                        newNode.InnerText = placerOrderNumber;
                        labOrderNode.AppendChild(newNode);
                    }
                    else
                    {
                        placerNode.InnerText = placerOrderNumber;
                    }
                    this.dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, placerOrderNumber, "Lab Order" + loop + "1"));
                }
                loop++;
            }
        }

        /// <summary>
        /// Get the encounter id from which the lab order is coming
        /// </summary>
        /// <param name="orderNumber"></param>
        /// <returns>the encounter id, or an empty string if no lab order has that number</returns>
        public string GetEncounterIdForLabOrder(string orderNumber)
        {
            XmlNodeList encounterNodes = GetEncounterNodeList();

            // Searches encounters in document order and returns on the first lab order whose
            // orderNumber equals the argument by ordinal, case-sensitive comparison. A number
            // repeated in two encounters returns only the first encounter's id.
            foreach (XmlNode encounterNode in encounterNodes)
            {
                // The relative path keeps the search inside the current encounter, so a match is
                // credited to the encounter that contains it.
                XmlNodeList labOrderNodes = encounterNode.SelectNodes("labs/labOrder");
                if (null != labOrderNodes)
                {
                    foreach (XmlNode labOrderNode in labOrderNodes)
                    {
                        EZNode labOrder = new EZNode(labOrderNode);
                        if (labOrder.GetNodeValue("orderNumber").Equals(orderNumber))
                        {
                            EZNode encounter = new EZNode(encounterNode);
                            return encounter.GetNodeValue("id");
                        }
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Changes only the first encounter. When there is no encounter, GetFirstEncounterNode
        /// throws, and the exception is logged here with no audit entry.
        /// </summary>
        public void ChangeLocation(string newLocationId)
        {
            try
            {
                XmlNode encNode = GetFirstEncounterNode();
                EZNode encNodeEZ = new EZNode(encNode);
                string original = encNodeEZ.GetNodeValue("location/id");

                encNodeEZ.SetNodeValue("location/id", newLocationId, true);

                dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, newLocationId, "Encounter Location ID"));
            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangeIREMLocation threw exception: " + ex);
            }
        }

        /// <summary>
        /// The message purpose picks the target. For an HIE document, the workflow providers and
        /// each hieDocument providerID are updated. For any other purpose, each encounter's
        /// provider is updated.
        /// </summary>
        public void ChangeProvider(Provider newProvider)
        {
            this.ChangeProviderNodes(newProvider, IsHieDocumentType() ? ProviderLocation.HIEDocument : ProviderLocation.Encounter);
        }

        /// <summary>
        /// Checks only the first encounter's provider id. With no encounters it still calls
        /// ChangeProvider, and for a non-HIE message that call then fails inside
        /// EncounterProviderNodes and is logged by ChangeProviderNodes.
        /// </summary>
        public void ChangeEncounterProviderIfBlank(Provider newProvider)
        {
            if (this.EncounterProviderIdIsBlank())
            {
                this.ChangeProvider(newProvider);
            }
        }

        /// <summary>
        /// EncounterProviderNodes calls QueryCreateNode for a provider under every encounter, so
        /// this check runs those calls too before reading the first provider's id.
        /// </summary>
        private bool EncounterProviderIdIsBlank()
        {
            if (this.GetEncounterNodeList().Count == 0)
            {
                return true;
            }

            var encProviderNodes = this.EncounterProviderNodes();

            if (encProviderNodes == null || encProviderNodes.Count == 0)
            {
                return true;
            }

            var provider = encProviderNodes[0];
            return string.IsNullOrEmpty(provider.GetNodeValue("id"));
        }

        /// <summary>
        /// The purpose is upper-cased before comparison, so "hieDocument" and "HIEDocument" both
        /// count as an HIE document.
        /// </summary>
        private bool IsHieDocumentType()
        {
            var type = GetMessageType();
            return type.ToUpper().Equals("HIEDOCUMENT");
        }

        /// <summary>
        /// Changes exactly one ordering provider, chosen by newProvider.LabIndex among the
        /// orderingProvider elements of all lab orders in document order. A non-lab provider is
        /// rejected. A LabIndex without a value throws on .Value, and the catch logs that
        /// exception.
        /// </summary>
        public void ChangeLabProvider(Provider newProvider)
        {
            try
            {
                if (!newProvider.IsLabProvider)
                {
                    logger.Error("IRemEditor.ChangeLabProvider: Provider is not a Lab provider.");
                    return;
                }
                EZNodeList labOrderProviders = GetProviderNodes(ProviderLocation.LabOrder);
                EZNode orderingProvider = labOrderProviders[newProvider.LabIndex.Value];
                this.ChangeProviderNode(orderingProvider, newProvider, ProviderLocation.LabOrder);

            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangeLabProvider threw exception: " + ex);
            }
        }

        /// <summary>
        /// Every provider node found for the location gets the same new provider, with one audit
        /// entry each. For HIE messages each hieDocument's providerID is also set afterwards,
        /// without audit. Any exception, such as a missing encounter, lab order or workflow
        /// providers element, is logged and stops the remaining updates.
        /// </summary>
        private void ChangeProviderNodes(Provider newProvider, ProviderLocation providerLocation)
        {
            try
            {

                EZNodeList providerList = GetProviderNodes(providerLocation);

                for (int i = 0; i < providerList.Count; i++)
                {
                    EZNode providerNode = providerList[i];

                    this.ChangeProviderNode(providerNode, newProvider, providerLocation);
                }

                if (providerLocation == ProviderLocation.HIEDocument)
                {
                    var hieDocuments = xmlDocument.GetNodes("/iREM/hie/import/submissionSet/documents/hieDocument");
                    for (var i = 0; i < hieDocuments.Count; i++)
                    {
                        hieDocuments[i].SetNodeValue("providerID", newProvider.ProviderId);
                    }
                }

            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangeProviderNodes threw exception: " + ex);
            }
        }

        /// <summary>
        /// Writes the id and the three name parts under a name element obtained through
        /// QueryCreateNode, but audits only the id change. The label comes from the enum member
        /// name, for example "HIEDocument Provider ID" or "LabOrder Provider ID".
        /// </summary>
        private void ChangeProviderNode(EZNode providerNode, Provider newProvider, ProviderLocation providerLocation)
        {
            if (null == providerNode) { return; }

            string originalIdData = providerNode.GetNodeValue("id");

            providerNode.SetNodeValue("id", newProvider.ProviderId, true);

            EZNode providerNameNode = providerNode.QueryCreateNode("name");
            providerNameNode.SetNodeValue("firstName", newProvider.FirstName, true);
            providerNameNode.SetNodeValue("middleName", newProvider.MiddleName, true);
            providerNameNode.SetNodeValue("lastName", newProvider.LastName, true);

            this.dataTrail.Add(
                new ValueChange("",
                                "",
                                originalIdData,
                                newProvider.ProviderId,
                                string.Format("{0} Provider ID", providerLocation)));
        }
        /// <summary>
        /// Get the message type node from iREM
        /// </summary>
        /// <returns>message type</returns>
        public string GetMessageType()
        {
            return xmlDocument.GetNodeValue("//iREM/header/purpose");
        }


        /// <summary>
        /// Encounter, and any value not listed, goes to the default branch.
        /// </summary>
        private EZNodeList GetProviderNodes(ProviderLocation providerLocation)
        {
            switch (providerLocation)
            {
                case ProviderLocation.LabOrder:
                    return this.LabOrderProviderNodes();
                case ProviderLocation.HIEDocument:
                    return this.HieDocumentProviderNodes();
                default:
                    return EncounterProviderNodes();
            }
        }

        /// <summary>
        /// Throws when no encounter exists, and callers turn that into a logged error.
        /// QueryCreateNode is called for a provider under each encounter before the document is
        /// queried again, so the returned list reflects any provider elements added that way.
        /// </summary>
        private EZNodeList EncounterProviderNodes()
        {
            var encNodes = xmlDocument.GetNodes("//iREM/encounters/encounter");
            if (encNodes == null || encNodes.Count == 0)
            {
                throw new Exception("No Encounter Nodes found in Message");
            }

            for (int i = 0; i < encNodes.Count; i++)
            {
                EZNode encounterNode = encNodes[i];
                encounterNode.QueryCreateNode("provider");
            }

            return xmlDocument.GetNodes("//iREM/encounters/encounter/provider");
        }

        /// <summary>
        /// Follows the same pattern as EncounterProviderNodes. It throws when no workflow providers
        /// element exists, then calls QueryCreateNode for a provider under each one before querying
        /// again.
        /// </summary>
        private EZNodeList HieDocumentProviderNodes()
        {
            var providersNodes = xmlDocument.GetNodes("//iREM//workflow/providers");
            if (providersNodes == null || providersNodes.Count == 0)
            {
                throw new Exception("No workflow providers Nodes found in Message");
            }

            for (int i = 0; i < providersNodes.Count; i++)
            {
                EZNode providerNode = providersNodes[i];
                providerNode.QueryCreateNode("provider");
            }

            return xmlDocument.GetNodes("//iREM/workflow/providers/provider");
        }

        /// <summary>
        /// Follows the same pattern for orderingProvider under every lab order. Positions in the
        /// returned list are what ChangeLabProvider uses as LabIndex.
        /// </summary>
        private EZNodeList LabOrderProviderNodes()
        {
            EZNodeList labOrderList = xmlDocument.GetNodes("//iREM/encounters/encounter/labs/labOrder");
            if (labOrderList == null || labOrderList.Count == 0)
            {
                throw new Exception("No LabOrder Nodes found in LabOrder Message");
            }

            for (int i = 0; i < labOrderList.Count; i++)
            {
                EZNode labOrderNode = labOrderList[i];
                labOrderNode.QueryCreateNode("orderingProvider");
            }

            return xmlDocument.GetNodes("//iREM/encounters/encounter/labs/labOrder/orderingProvider");
        }

        /// <summary>
        /// Every document's categories element in every encounter receives the same new list, each
        /// with its own audit entry. When there are no such elements, nothing changes.
        /// </summary>
        public void ChangeCategories(List<Category> newCategories)
        {
            XmlNodeList categoriesNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter/documents/document/categories");
            foreach (XmlNode categoriesNode in categoriesNodes)
            {
                ChangeDocumentCategoriesNode(categoriesNode, newCategories);
            }
        }

        /// <summary>
        /// Both audit strings are built before ChangeCategoriesNode clears the element, because the
        /// old values are gone afterwards.
        /// </summary>
        private void ChangeDocumentCategoriesNode(XmlNode categoriesNode, List<Category> newCategories)
        {
            string original = GetOriginalCategoriesString(categoriesNode);
            string dest = GetNewCategoriesString(newCategories);

            ChangeCategoriesNode(categoriesNode, newCategories);

            this.dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, dest, "Document Categories"));
        }

        /// <summary>
        /// Joins the children's text with ", ", using the originalValue attribute when a child's
        /// text is empty. For example, children with text "12" and "" (originalValue "Labs") give
        /// "12, Labs". No separator follows the last child.
        /// </summary>
        private string GetOriginalCategoriesString(XmlNode categoriesNode)
        {
            string original = string.Empty;
            string tmpNodeData;
            foreach (XmlNode childNode in categoriesNode.ChildNodes)
            {
                tmpNodeData = childNode.InnerText;
                if (tmpNodeData == string.Empty) { tmpNodeData = childNode.Attributes["originalValue"].Value; }

                original += tmpNodeData;

                if (childNode != categoriesNode.LastChild) { original += ", "; }
            }
            return original;
        }

        /// <summary>
        /// Joins each category's OriginalValue with ", ", so an empty list gives an empty string.
        /// The element text written later is Id, so the audit shows OriginalValue while the XML
        /// holds Id.
        /// </summary>
        private string GetNewCategoriesString(List<Category> newCategories)
        {
            string dest = string.Empty;
            for (int i = 0; i < newCategories.Count; i++)
            {
                dest += newCategories[i].OriginalValue;
                if (i != newCategories.Count - 1) { dest += ", "; }
            }
            return dest;
        }

        /// <summary>
        /// RemoveAll clears the element's attributes as well as its children. Then one category
        /// element per entry is appended in list order, with Id as its text and OriginalValue in an
        /// originalValue attribute.
        /// </summary>
        private void ChangeCategoriesNode(XmlNode categoriesNode, List<Category> newCategories)
        {
            categoriesNode.RemoveAll();
            foreach (Category category in newCategories)
            {
                XmlElement newCategoryNode = xmlDocument.CreateElement("category");

                XmlAttribute origValAttrib = xmlDocument.CreateAttribute("originalValue");
                origValAttrib.InnerText = category.OriginalValue;

                newCategoryNode.Attributes.Append(origValAttrib);
                newCategoryNode.InnerText = category.Id;
                categoriesNode.AppendChild(newCategoryNode);
            }
        }

        /// <summary>
        /// Writes the header enterprise id without an audit entry. Failures are only logged.
        /// </summary>
        public void ChangeEnterprise(string newEnterpriseId)
        {
            try
            {
                xmlDocument.SetNodeValue("//iREM/header/enterprise/id", newEnterpriseId);
            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangeEnterprise threw exception: " + ex);
            }
        }

        /// <summary>
        /// Targets the header practice marked active='Y' through QueryCreateNode, then sets its id
        /// and sets the active attribute again. No audit entry is added, and failures are only
        /// logged.
        /// </summary>
        public void ChangePractice(string newPracticeId)
        {
            try
            {
                EZNode practiceNode = xmlDocument.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
                practiceNode.SetNodeValue("id", newPracticeId);
                practiceNode.SetAttribute("active", "Y");
            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangePractice threw exception: " + ex);
            }
        }

        /// <summary>
        /// Throws instead of returning null, so callers such as ChangeLocation end up in their
        /// catch.
        /// </summary>
        private XmlNode GetFirstEncounterNode()
        {
            XmlNodeList encounterNodes = xmlDocument.SelectNodes("//iREM/encounters/encounter");

            if (encounterNodes.Count == 0)
            {
                throw new Exception("Encounter Node does not exist in IREM.");
            }

            return encounterNodes[0];
        }

        /// <summary>
        /// Rewrites the id of every encounter whose id equals currentEncId by ordinal string
        /// comparison. Several matches are all changed, no match is not an error, and nothing is
        /// audited.
        /// </summary>
        public void ChangeEncounterID(string currentEncId, string updatedEncId)
        {
            XmlNodeList encounterNodeList = xmlDocument.SelectNodes("//iREM/encounters/encounter");
            foreach (XmlNode encounterNode in encounterNodeList)
            {
                ChangeEncounterIDNode(encounterNode, currentEncId, updatedEncId);
            }
        }

        private void ChangeEncounterIDNode(XmlNode encounterNode, string currentEncId, string updatedEncId)
        {
            EZNode encounterEZNode = new EZNode(encounterNode);
            if (encounterEZNode.GetNodeValue("id") == currentEncId)
            {
                encounterEZNode.SetNodeValue("id", updatedEncId, true);
            }
        }

        /// <summary>
        /// An encounter counts as free when it has no labs/labOrder path. Every such encounter gets
        /// updatedEncId, so several free encounters end up sharing one id. No audit entry is added.
        /// </summary>
        public void ChangeEncounterIDForFreeEncounterNodesInLabResult(string updatedEncId)
        {
            XmlNodeList encounterNodeList = xmlDocument.SelectNodes("//iREM/encounters/encounter");
            EZNode encounterEZNode;
            XmlNode labOrderNode;
            foreach (XmlNode encounterNode in encounterNodeList)
            {
                encounterEZNode = new EZNode(encounterNode);
                labOrderNode = encounterNode.SelectSingleNode("labs/labOrder");

                if (labOrderNode == null)
                {
                    encounterEZNode.SetNodeValue("id", updatedEncId, true);
                }
            }
        }

        /// <summary>
        /// The old id is read before writing. The name is also replaced, but only the id change is
        /// audited.
        /// </summary>
        public void ChangeExternalSystem(ExternalSystem newExternalSystem)
        {
            try
            {
                EZNode externalSystemNode = xmlDocument.QueryCreateNode(null, "//iREM/header/externalSystem");
                string original = externalSystemNode.GetNodeValue("id");
                externalSystemNode.SetNodeValue("name", newExternalSystem.Name);
                externalSystemNode.SetNodeValue("id", newExternalSystem.Id);

                dataTrail.Add(new ValueChange(string.Empty, string.Empty, original, newExternalSystem.Id, "External System ID"));
            }
            catch (Exception ex)
            {
                logger.Error("IRemEditor.ChangeExternalSystem threw exception: " + ex);
            }
        }

        /// <summary>
        /// ChangeLabPanelNgTestId
        /// Set the orderedTestId and id values in the LabOrder/panel/galraNoTestId node
        /// if the galraNoTestId node doesn't exist create it
        /// </summary>
        public void ChangeLabPanelNgTestId(int labOrderIndex, int panelIndex, string ngOrderedTestId, string ngUftNum)
        {
            if (labOrderIndex < 0 || panelIndex < 0)
            {
                logger.Error("IRemEditor.ChangeLabPanelNgTestId: Invalid LabOrder index or Panel index");
                return;
            }

            // Both indexes are zero-based. The lab order index counts across all encounters, and
            // the panel index counts panels within that lab order only.
            XmlNodeList labOrderNodes = this.GetLabOrderNodeList();
            XmlNode labOrderNode = labOrderNodes[labOrderIndex];

            XmlNodeList panelNodes = labOrderNode.SelectNodes("panels/panel");
            EZNode panelNode = new EZNode(panelNodes[panelIndex]);

            // Old values are read through the panel before QueryCreateNode, so the audit pair
            // shows the state before any element is added.
            string originalOrderedTestId = panelNode.GetNodeValue("galraNoTestId/orderedTestId");
            string originalUftNum = panelNode.GetNodeValue("galraNoTestId/id");

            EZNode ngNode = panelNode.QueryCreateNode("galraNoTestId");
            ngNode.SetNodeValue("orderedTestId", ngOrderedTestId, true);
            ngNode.SetNodeValue("id", ngUftNum, true);

            // Adds two entries, one per field. Labels are one-based, so lab order 0 and panel 2
            // give "LabOrder 1 / Panel 3".
            this.dataTrail.Add(
                new ValueChange("iREM labOrder/panel/galraNoTestId",
                                "orderedTestId",
                                originalOrderedTestId,
                                ngOrderedTestId,
                                string.Format("LabOrder {0} / Panel {1}", (labOrderIndex + 1), (panelIndex + 1))));
            this.dataTrail.Add(
                new ValueChange("iREM labOrder/panel/galraNoTestId",
                                "id",
                                originalUftNum,
                                ngUftNum,
                                string.Format("LabOrder {0} / Panel {1}", (labOrderIndex + 1), (panelIndex + 1))));

        }

        /// <summary>
        /// Clears orderedTestId and id nodes in all LabOrder/panel/galraNoTestId nodes
        /// </summary>
        public void ClearAllLabOrderGalraNoTestIds()
        {
            XmlNodeList labOrders = this.GetLabOrderNodeList();

            for (int i = 0; i < labOrders.Count; i++)
            {
                XmlNode labOrderNode = labOrders[i];
                // Passes each position as the lab index, so audit labels number lab orders across
                // the whole document.
                ClearLabOrderGalraNoTestIds(labOrderNode, i);
            }
        }

        /// <summary>
        /// Clear the galraNoTestId from all panels within the lab order using the lab order index
        /// </summary>
        public void ClearLabOrderGalraNoTestIds(int labOrderIndex)
        {
            if (labOrderIndex < 0)
            {
                logger.Error("IRemEditor.ClearLabGalraNoTestIds: Invalid LabOrder index");
                return;
            }

            XmlNodeList labOrders = this.GetLabOrderNodeList();
            // An index past the end yields null from the XmlNodeList indexer, and the private
            // overload ignores null, so the call changes nothing.
            XmlNode labOrderNode = labOrders[labOrderIndex];
            ClearLabOrderGalraNoTestIds(labOrderNode, labOrderIndex);

        }

        /// <summary>
        /// Takes a panel already wrapped in an EZNode and reads the old values from the
        /// galraNoTestId node obtained through QueryCreateNode. Audit entries and labels follow the
        /// public overload's format.
        /// </summary>
        private void ChangeLabPanelNgTestId(EZNode panelNode, int labIndex, int panelIndex, string ngOrderedTestId, string ngUftNum)
        {
            if (null == panelNode) { return; }

            EZNode ngNode = panelNode.QueryCreateNode("galraNoTestId");
            string originalOrderedTestId = ngNode.GetNodeValue("orderedTestId");
            string originalUftNum = ngNode.GetNodeValue("id");
            ngNode.SetNodeValue("orderedTestId", ngOrderedTestId, true);
            ngNode.SetNodeValue("id", ngUftNum, true);

            this.dataTrail.Add(
                new ValueChange("iREM labOrder/panel/galraNoTestId",
                                "orderedTestId",
                                originalOrderedTestId,
                                ngOrderedTestId,
                                string.Format("LabOrder {0} / Panel {1}", (labIndex + 1), (panelIndex + 1))));
            this.dataTrail.Add(
                new ValueChange("iREM labOrder/panel/galraNoTestId",
                                "id",
                                originalUftNum,
                                ngUftNum,
                                string.Format("LabOrder {0} / Panel {1}", (labIndex + 1), (panelIndex + 1))));
        }

        /// <summary>
        /// Clearing sets orderedTestId to the text of Guid.Empty and id to an empty string on every
        /// panel, adding two audit entries per panel. A lab order without panels produces no
        /// entries.
        /// </summary>
        private void ClearLabOrderGalraNoTestIds(XmlNode labOrderNode, int labIndex)
        {
            if (null == labOrderNode) { return; }

            var ngOrderedTestId = Guid.Empty.ToString();

            XmlNodeList panelNodes = labOrderNode.SelectNodes("panels/panel");
            for (int i = 0; i < panelNodes.Count; i++)
            {
                EZNode panelNode = new EZNode(panelNodes[i]);
                this.ChangeLabPanelNgTestId(panelNode, labIndex, i, ngOrderedTestId, string.Empty);
            }
        }


        /// <summary>
        /// Member names appear verbatim in provider audit labels through string.Format, so renaming
        /// a member changes those labels.
        /// </summary>
        private enum ProviderLocation
        {
            Encounter = 1,
            LabOrder = 2,
            HIEDocument = 3
        }

        #endregion
    }
}
