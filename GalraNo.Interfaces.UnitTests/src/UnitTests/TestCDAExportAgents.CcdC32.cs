/*
 * Runs the CCD export agent end to end against a stored test patient and checks the exported XML
 * with XPath counts and values. Each test skips itself when the validation service check fails. It
 * then loads an existing agent, layers CCD options and ID settings onto agentInfo.Options, loads
 * the fixture patient, queues one entry carrying the fixture XML, and calls RunAgent. The shared
 * fields agentInfo, purpose, queueEntry, message and nistValidationServiceIsUp carry state between
 * these steps, so every option has to be set before the entry is queued and the agent runs.
 * Expected counts are either literals or derived from the fixture XML held in expectedNode.
 */
namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using RosettaMgr;
    using System.Collections;
    using NUnit.Framework;
    using GalraNo.Core;
    using Interfaces.Common;
    using TransportLayer;
    using Interfaces.DataModel;
    using BusinessLogicLayer;
    using Core.Xml;
    using GalraNo.Interfaces.UnitTest;
    using GalraNo.Interfaces.UnitTest.DataModel;
    using GalraNo.Interfaces.RosettaMgr.IDOptions;

    /// <summary>For testing CDA Export dll agent</summary>
    /// <remarks>
    /// Because the agent's action performance depends on the agent's configuration and
    /// external events, these tests will not test the agent's interfaces.
    /// </remarks>
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment
    {
        #region Routine Test cases

        #region Additional test methods

        /// <summary>
        /// This is the CDSC document format run. The patient's address, telecom and name are
        /// expected as nullFlavor UNK, and marital status, religion and race must be left out
        /// entirely, unlike the plain C32 run in Test_CCD_C32_V25.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC()
        {
            // Check NIST service is up for testing, Ignore test case if it is down
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            // Assert.Ignore throws, so nothing after this block runs when the service check
            // returns false, and the test is reported as ignored rather than failed.
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_C32_V25_CDSC Test Ignored as NIST validation service is down");
            }

            // The agent must be initialised first, because every following line writes into
            // agentInfo.Options. The helper's C32 defaults are then overridden key by key.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);

            // Additional specification elements specifically for testing CCD
            agentInfo.Options["Document_Format"] = NGValue_C32_CDSC;
            // Path.GetFullPath resolves the relative path against the process's current directory,
            // so the stylesheet file must be reachable from wherever the test runner starts.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath(@"TestFiles\CCD.xsl"));
            // Each list-valued option is wrapped in an ArrayList holding a single element.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Replaces the IDSettings option with a collection holding a MedicalRecordNumber item;
            // the other test writes a CustomText item instead.
            SetIDSettingsDefaultOption();

            // Add a Patient who has some gender, social security numbers etc etc
            Guid patientID;
            EZDom expectedNode;
            // Fills patientID with the stored patient and expectedNode with the fixture XML, whose
            // InnerXml becomes the queue payload below.
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out expectedNode, false);
            // purpose is a shared field that AddQueueEntry receives through this.purpose, so it
            // has to be set before that call.
            purpose = Purpose.CCD;

            // Queues a single entry for the patient; the returned id is used to read the entry
            // back so its state can be checked after the run.
            Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, this.purpose, Guid.Empty, expectedNode.InnerXml);

            // Call the agent
            QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
            // Only the first entry loaded for the id is kept, and queueEntry is what the state
            // assertion reads after RunAgent.
            if (queueEntryColl.Count > 0)
            {
                queueEntry = queueEntryColl[0];
            }
            // Processes the queued entry with the configured options. The assertions that follow
            // read the queue entry state, the agent metrics and the message field, so they are
            // only meaningful after this call.
            RunAgent();

            // State is compared as a string, so the enum name Success must match the stored value
            // exactly.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // Exactly one success is expected because only one entry was queued.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            #region CCD Base Template: 2.16.840.1.113883.10.20.1.1

            // The exported document text in message is parsed into an EZDom so it can be queried
            // with XPath.
            EZDom ccdDom = new EZDom();
            ccdDom.LoadXml(message);

            // Ensure patient is known
            Guid patId = new Guid(ccdDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/id/@extension"));
            // new Guid throws a FormatException when the extension is not a GUID string, so a
            // non-GUID patient id fails the test before this check is reached.
            Assert.That(patId, Is.Not.EqualTo(Guid.Empty));

            // All these fields should have a nullFlavour of "UNK" when CDSC
            Assert.That(ccdDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/addr/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(ccdDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/telecom/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(ccdDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/patient/name/@nullFlavor"), Is.EqualTo("UNK"));

            //These should not appear at all when CDSC
            Assert.That(ccdDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/maritalStatusCode"), Is.Null);
            // A null from GetNode means the element is absent altogether, not merely empty.
            Assert.That(ccdDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/religiousAffiliationCode"), Is.Null);
            Assert.That(ccdDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/raceCode"), Is.Null);

            // Ensure Problem Observation entry exists
            EZNodeList problemEntryNodes = ccdDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section/code[@code='48768-6']/../entry");
            // The XPath finds the code element with the given code, steps up with .. to its
            // section and takes that section's entries. Exactly one entry is expected, and both
            // its id and its code must be UNK.
            Assert.That(problemEntryNodes.Count, Is.EqualTo(1));
            Assert.That(problemEntryNodes[0].GetNodeValue("act/id/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(problemEntryNodes[0].GetNodeValue("act/code/@nullFlavor"), Is.EqualTo("UNK"));

            // Ensure Authors are SDPC (UNK) or have person details
            EZNodeList authorNodes = ccdDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section/code[@code='42348-3']/../entry");
            // At least one entry is required so that the loop below actually checks something.
            Assert.That(authorNodes.Count, Is.GreaterThan(0));
            int iCount;
            // Every entry of that section must carry the patient's GUID as informant id, together
            // with UNK address, telecom and person name.
            for (iCount = 0; iCount < authorNodes.Count; iCount++)
            {
                // Informant ID should match documented patient encounter provider ID
                Assert.That(authorNodes[iCount].GetNodeValue("observation/informant/assignedEntity/id/@extension"), Is.EqualTo(patId.ToString()));

                // Address, Telcom and Name of assigned entity author should be UNK
                Assert.That(authorNodes[iCount].GetNodeValue("observation/informant/assignedEntity/addr/@nullFlavor"), Is.EqualTo("UNK"));
                Assert.That(authorNodes[iCount].GetNodeValue("observation/informant/assignedEntity/telecom/@nullFlavor"), Is.EqualTo("UNK"));
                Assert.That(authorNodes[iCount].GetNodeValue("observation/informant/assignedEntity/assignedPerson/name/@nullFlavor"), Is.EqualTo("UNK"));
            }
            #endregion

            #region  Medications: Template ID:2.16.840.1.113883.10.20.1.8

            // Test Medication section template
            EZNodeList tempLIDMedNodes = ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@codeSystem='2.16.840.1.113883.6.88']");
            // Medication product codes are counted three ways: six carry the code system
            // attribute, six carry the system name, and none has nullFlavor OTH.
            Assert.That(tempLIDMedNodes.Count, Is.EqualTo(6));

            EZNodeList medSecNameNodes = ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@codeSystemName='RxNorm']");
            Assert.That(medSecNameNodes.Count, Is.EqualTo(6));

            EZNodeList tempLIDMedNodesEmpty = ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']");
            Assert.That(tempLIDMedNodesEmpty.Count, Is.EqualTo(0));
            #endregion
        }

        /// <summary>
        /// Builds an IDCollection over the agent's current options, adds one MedicalRecordNumber
        /// item and stores the serialized collection back under IDSettings. It reads
        /// agentInfo.Options, so it has to run after InitExistingAgent.
        /// </summary>
        private void SetIDSettingsDefaultOption()
        {
            IDCollection idSettingsOption = new IDCollection(agentInfo.Options);
            idSettingsOption.Add(new IDItem(IDType.MedicalRecordNumber));
            agentInfo.Options["IDSettings"] = new NGValue(idSettingsOption.SerializeThis());
        }

        /// <summary>
        /// This is the plain C32 run. It checks section-by-section counts in the exported document,
        /// many of them derived from the fixture XML in expectedNode. It also checks that comment
        /// acts in several sections point at the expected encounter.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25()
        {
            // NIST validation service look before you leap
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_C32_V25 Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);

            // Additional specification elements specifically for testing CCD
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@"http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Same steps as SetIDSettingsDefaultOption, but the collection gets a CustomText item
            // instead of a MedicalRecordNumber item.
            IDCollection idSettingsOption = new IDCollection(agentInfo.Options);
            idSettingsOption.Add(new IDItem(IDType.CustomText));
            agentInfo.Options["IDSettings"] = new NGValue(idSettingsOption.SerializeThis());

            // Add a Patient who has some gender, social security numbers etc etc
            Guid patientID;
            EZDom expectedNode;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out expectedNode, false);
            purpose = Purpose.CCD;

            Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, this.purpose, Guid.Empty, expectedNode.InnerXml);

            // Call the agent
            QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
            if (queueEntryColl.Count > 0)
            {
                queueEntry = queueEntryColl[0];
            }
            // Sets the patient's enterprise chart flag to N after the entry is queued and before
            // the agent runs.
            DBHelpers.SetPersonEnterpriseChart(patientID, "N");
            RunAgent();

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            EZDom ccdDom = new EZDom();
            ccdDom.LoadXml(message);

            #region Perform basic validation of message

            // Ensure patient is known
            Assert.That(ccdDom.GetNodes("//recordTarget/patientRole/id[@extension='44357']").Count, Is.EqualTo(1));
            // This value is read from the fixture, not from the output. The comment-act ids of the
            // medication, problem, procedure, immunization, result and social history sections are
            // all verified against it.
            Guid lastendocId = expectedNode.GetNodeGuid("//encounters/encounter/id");

            #endregion

            #region Results: Template ID:2.16.840.1.113883.10.20.1.14

            // Ensure 9 result rows exist in narrative section
            Assert.AreEqual(9, ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.1.14")).Count);

            // Results narrative footnote
            Assert.That(ccdDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../text/paragraph/content", "2.16.840.1.113883.10.20.1.14")), Is.EqualTo("NOTE: This patient has pending results not included in this document"));

            // Result organizer code
            Assert.AreEqual(2, ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/code[@codeSystem='{1}' and @codeSystemName='{2}']", "2.16.840.1.113883.10.20.1.14", CodingSystem.Loinc.Identifier, CodingSystem.Loinc.Name)).Count);

            // Five result observations are expected to nest an act with this code under
            // entryRelationship.
            Assert.AreEqual(5, ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']", "2.16.840.1.113883.10.20.1.14")).Count);

            #endregion

            #region Medications: Template ID:2.16.840.1.113883.3.88.11.83.8 (entry->substanceAdministration->doseQuantity,informant)
            // The fixture holds 7 medication elements. dedupedMedicationCount is one less, giving
            // 6, and route codes are expected to be one less again, giving 5.
            int medicationCount = expectedNode.GetNodes("//medication").Count;
            Assert.That(medicationCount, Is.EqualTo(7));
            int dedupedMedicationCount = medicationCount - 1;
            Assert.That(ccdDom.GetNodes("//routeCode").Count, Is.EqualTo(dedupedMedicationCount - 1));

            // Test Medication section template
            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text/table/tbody/tr").Count, Is.EqualTo(dedupedMedicationCount));

            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count, Is.EqualTo(dedupedMedicationCount));

            // Test Undefined nullFlavour "OTH"
            Assert.That(
                ccdDom.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text").InnerNode.OuterXml.IndexOf(@"WARNING: "),
                Is.Not.EqualTo(-1));

            // Each of the 6 rendered medications must carry a comment act with this template id.
            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(dedupedMedicationCount));

            // Collects the ids of those comment acts; atlist is reused for the problem, procedure
            // and immunization sections.
            EZNodeList atlist = ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../entryRelationship/act/id");

            VerifyEncounterId(atlist, lastendocId);

            // Only 6 - 2 = 4 medications are expected to have a doseQuantity.
            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../doseQuantity").Count, Is.EqualTo(dedupedMedicationCount - 2));

            // The informant id is checked by extension here and by root on the next assertion.
            // Both counts must equal the 6 rendered medications.
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/informant/assignedEntity/id[@extension='123456789']").Count, Is.EqualTo(dedupedMedicationCount));

            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/informant/assignedEntity/id[@root='2.16.840.1.113883.4.6']").Count, Is.EqualTo(dedupedMedicationCount));
            #endregion

            #region Problems: Template ID:1.3.6.1.4.1.19376.1.5.3.1.3.6
            // Fixture counts are asserted first, so a changed fixture fails here rather than in
            // the derived checks below.
            int ctnode = expectedNode.GetNodes("//diagnosis").Count;
            int cpnode = expectedNode.GetNodes("//demographics/problems/problem").Count;
            Assert.That(ctnode, Is.EqualTo(5));
            Assert.That(cpnode, Is.EqualTo(3));
            // With 5 diagnoses and 3 problems, ctnodenew is 4 and cpnodenew is 2. That gives 6
            // narrative rows, 4 diagnosis-coded observations, 2 problem-coded observations, 4 - 2
            // = 2 observations with the nested result code, and 6 OTH values.
            int ctnodenew = expectedNode.GetNodes("//diagnosis").Count - 1;
            int cpnodenew = expectedNode.GetNodes("//demographics/problems/problem").Count - 1;

            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text/table/tbody/tr").Count, Is.EqualTo(ctnodenew + cpnodenew));
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='282291009']").Count, Is.EqualTo(ctnodenew));
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='55607006']").Count, Is.EqualTo(cpnodenew));
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='282291009']/../entryRelationship/observation/code[@code='33999-4']").Count, Is.EqualTo(ctnodenew - 2));

            // Test Undefined nullFlavour "OTH"
            Assert.That(
                ccdDom.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text").InnerNode.OuterXml.IndexOf(@"WARNING: "),
                Is.Not.EqualTo(-1));

            //Test comment node exist
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(ctnodenew));
            // Collects the problem section's comment-act ids; they are verified after the OTH
            // value check has run.
            atlist = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/entryRelationship/act/id");

            // Test Undefined nullFlavour "OTH"
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/value[@nullFlavor='OTH']").Count, Is.EqualTo(ctnodenew + cpnodenew));

            VerifyEncounterId(atlist, lastendocId);

            #endregion

            #region Procedures: Template ID:2.16.840.1.113883.10.20.1.12
            // The 8 procedures in the fixture give pnodesnew = 7, which is used for the narrative
            // rows, the coded entries and the comment acts.
            int pnodes = expectedNode.GetNodes("//procedure").Count;
            Assert.That(pnodes, Is.EqualTo(8));
            int pnodesnew = expectedNode.GetNodes("//procedure").Count - 1;

            // This is in the schema as a procedures template
            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr").Count, Is.EqualTo(pnodesnew));
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/code").Count, Is.EqualTo(pnodesnew));

            // Test Undefined nullFlavour "OTH"
            Assert.That(ccdDom.GetNode("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text").InnerNode.OuterXml.IndexOf(@"WARNING: "), Is.Not.EqualTo(-1));

            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(pnodesnew));

            atlist = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship/act/id");

            VerifyEncounterId(atlist, lastendocId);

            // Collects every entryRelationship under the procedure entries and passes them to
            // VerifyProcedureERTypeCode.
            EZNodeList pertypeascode = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship");

            VerifyProcedureERTypeCode(pertypeascode);

            #endregion
            #region Immunizations: Template ID:2.16.840.1.113883.10.20.1.6

            //Test immunization comment node exist
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.23']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(8));
            // Immunization comment-act ids are checked against the same encounter id as the other
            // sections.
            atlist = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.23']/../entry/substanceAdministration/entryRelationship/act/id");
            VerifyEncounterId(atlist, lastendocId);

            //Test immunization section template
            Assert.AreEqual(8, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code").Count);
            // Against 8 coded immunization products: 2 entries use moodCode INT, 6 are negated, 7
            // carry the REFR observation (checked by template and by code), and 5 SBADM entries
            // have an OTH product code.
            Assert.AreEqual(2, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@moodCode='INT']").Count);
            Assert.AreEqual(6, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@negationInd='true']").Count);
            Assert.AreEqual(7, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/templateId[@root='2.16.840.1.113883.10.20.1.47']").Count);
            Assert.AreEqual(7, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/code[@code='33999-4']").Count);
            Assert.AreEqual(5, ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@classCode='SBADM']/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']").Count);

            #endregion

            #region Advance Directive: Template ID:1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2, 1.3.6.1.4.1.19376.1.5.3.1.3.35

            // Ensure Result Entries carry comments linked to the encounter
            EZNodeList erOrgs = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']");
            // At least one result comment act is required before their ids are checked.
            Assert.That(erOrgs.Count, Is.GreaterThanOrEqualTo(1));
            EZNodeList erOids = ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2']/../entry/organizer/component/observation/entryRelationship/act/id");
            VerifyEncounterId(erOids, lastendocId);

            // Ensure the advance directive is correct
            Assert.That(ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']", "1.3.6.1.4.1.19376.1.5.3.1.3.35")).Count, Is.EqualTo(3));
            EZNodeList adOids = ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/id", "1.3.6.1.4.1.19376.1.5.3.1.3.35"));
            // The advance directive acts are checked against a separate encounter id, which
            // GetLatestEncounterIdForAdvanceDirective computes from all fixture encounters, rather
            // than against lastendocId.
            Guid lastEncounterIDForAD = GetLatestEncounterIdForAdvanceDirective(expectedNode.GetNodes("//encounters/encounter"));
            VerifyEncounterId(adOids, lastEncounterIDForAD);

            // Ensure the advance directive narrative rows
            Assert.That(ccdDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "1.3.6.1.4.1.19376.1.5.3.1.3.35")).Count, Is.EqualTo(3));
            #endregion

            #region HistoryPhysical section: Template ID: 1.3.6.1.4.1.19376.1.5.3.1.3.1
            // The first title under the template must contain the referral heading; IndexOf
            // returns -1 when the text is absent.
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../title")[0].InnerText.IndexOf("Reason For Referral"), Is.Not.EqualTo(-1));

            // Only the first table cell of the section is checked.
            Assert.That(ccdDom.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../text/table/tbody/tr/td")[0].InnerText.IndexOf("Chest pain. Palpitations."), Is.Not.EqualTo(-1));
            #endregion

            #region Social History

            // Verify that social history observations are rendered as entryrelationship elements with observations of Fact Modifier Codes
            Assert.That(ccdDom.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/code[@codeSystem= '2.16.840.1.113883.5.4'][@code= 'ASSERTION']").Count, Is.EqualTo(4));
            // Each of the four MFST observations must have a text reference and an effectiveTime,
            // as well as the ASSERTION code checked above.
            Assert.That(ccdDom.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/text/reference").Count, Is.EqualTo(4));
            Assert.That(ccdDom.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/effectiveTime").Count, Is.EqualTo(4));

            //sh_tempalte encounterID
            Assert.That(ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
            EZNodeList shoids = ccdDom.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
            VerifyEncounterId(shoids, lastendocId);

            // The narrative must contain the unsupported-type notice. The assertion takes a plain
            // boolean, so a failure reports no expected text.
            Assert.That(ccdDom.GetNodeValue("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../text/paragraph/content").IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);
            #endregion

            #region Document EffectiveTime
            //ClinicalDocument Effectivetime
            //Service Event Effective time

            Assert.AreEqual("20070101", ccdDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value").Substring(0, 8));
            // Substring(0, 8) keeps only the date part of the time stamp, so 20070102123000
            // compares as 20070102 and any time of day or zone suffix is ignored. A value shorter
            // than eight characters throws instead.
            Assert.AreEqual("20070102", ccdDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value").Substring(0, 8));

            // The panel description is expected as the table content in the results narrative.
            Assert.AreEqual("Panel Description: Blood Test", ccdDom.GetNodeValue("//templateId[@root='2.16.840.1.113883.10.20.1.14']/../text/table/tbody/tr/td/content"));
            #endregion
        }

        #endregion
        #endregion
    }
}
