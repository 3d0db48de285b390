/*
 * Exercises the CCDA and C32 export agents end to end against a test database. Each test checks
 * that the NIST validation service is up, configures the agent's options, loads or creates a test
 * patient and queues an entry. It then runs the agent through RunAgentAndAssertSuccess and parses
 * the shared message field as XML to assert on specific nodes. The agentInfo, queueEntry, purpose
 * and message fields are shared, so they must be set in this order: agent options, queue entry,
 * run, then parse. VerifyWarnings holds the warning-text checks used by both C32 tests.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Galrano.Interfaces.Controls;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using NUnit.Framework;
using Helper = GalraNo.Interfaces.UnitTest.Helpers;
using IDOpt = GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment
    {
        /// <summary>
        /// Runs the agent for one queued entry and fails the test unless that entry ends in the
        /// Success state and the agent's metrics show exactly one success.
        /// </summary>
        private void RunAgentAndAssertSuccess(Guid queueID)
        {
            // Loads the queue entries for the given ID and takes the first as the current
            // queueEntry. If the collection is empty, queueEntry keeps whatever value it already
            // held.
            QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueID);
            if (qec.Count > 0)
                queueEntry = qec[0];
            RunAgent();
            // Prints the entry's comments so the agent's processing notes appear in the test
            // output.
            Console.WriteLine(queueEntry.Comments);
            // The log summary is passed as the failure message of both assertions, so a failed run
            // shows the agent's log entries.
            string entries = Helper.GetLogEntriesSummary(agentInfo);
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State, entries);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, entries);
        }

        /// <summary>
        /// Runs only when the advance_directives template's KBM version matches a listed version or
        /// is exactly "KBM MU2014". Otherwise the test returns early and passes without exporting
        /// anything.
        /// </summary>
        [Test]
        public void Test_CCDA_With_KBM_83_And_Above()
        {
            // Digit-only version strings are accepted; they are compared after non-digits are
            // stripped from the template's version.
            List<string> kbmVersions = new List<string>()
                                           {
                                               "83"
                                           };

            // Assert.Ignore throws, so when the service is down the test is reported as ignored
            // rather than failed.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");
                return;
            }
            string kbmVersion = DBHelpers.GetTemplateKbmVersion("advance_directives");
            // Keeps the unmodified value so the special name can still be matched after the
            // digits-only reduction below.
            string currKbmVersion = kbmVersion; // storing the exact kbm version template table
            var regEx = new Regex(@"\D");
            // Removes every non-digit character; for example "KBM 8.3" becomes "83", which matches
            // the list, while "KBM MU2014" becomes "2014", which does not.
            kbmVersion = regEx.Replace(kbmVersion, "");
            if (!(kbmVersions.Contains(kbmVersion) || currKbmVersion == "KBM MU2014")) return;

            // Every test starts from the same existing export agent and then overrides the
            // document format and routing options on it.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Sets the ID settings option through the shared default; Test_CCDA_IDSettings builds
            // it by hand instead.
            SetIDSettingsDefaultOption();

            Guid patientID;
            EZDom queueXml;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            // purpose is a shared field that is set before the queue entry is added, so the entry
            // is created with this purpose.
            purpose = Purpose.Transfer;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            // After a successful run, the message field is parsed as the exported document.
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA;
            resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            // Selects the participant with typeCode VRF under an observation entry of the section
            // identified by this templateId. The three assertions below expect the verifier's
            // prefix, family and given names from the test patient data.
            EZNode er = resultCDA.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.21.1']/../entry/observation/participant[@typeCode ='VRF']");
            Assert.AreEqual(er.GetNodeValue("participantRole/playingEntity/name/prefix"), "Mrs.");
            Assert.AreEqual(er.GetNodeValue("participantRole/playingEntity/name/family"), "VerifierLastName");
            Assert.AreEqual(er.GetNodeValue("participantRole/playingEntity/name/given"), "VerifierFirstName");
        }

        /// <summary>
        /// Checks that a Custom_XPATH option mapping an XPath to an XML fragment places that
        /// fragment in the exported document.
        /// </summary>
        [Test]
        public void Test_CCDA_With_Custom_XPath()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");
                return;
            }
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Each key is an XPath in the output document and each value is the XML to write
            // there, here a custodian organization id with a fixed root and extension.
            agentInfo.Options["Custom_XPATH"] = new NGValue(
                new KeyValueCollection(new Hashtable {
                    {"ClinicalDocument/custodian/assignedCustodian/representedCustodianOrganization/id", "<id root='2.16.840.1.113883.19.4.1' extension='10001'/>"}
                }));
            SetIDSettingsDefaultOption();

            Guid patientID;
            EZDom queueXml;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            purpose = Purpose.Transfer;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA;
            resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            // The [1] predicate requires the injected id to be the first id under the custodian
            // organization, not just present somewhere among its ids.
            EZNode custodianIDNode = resultCDA.GetNode("ClinicalDocument/custodian/assignedCustodian/representedCustodianOrganization/id[1][@root ='2.16.840.1.113883.19.4.1' and @extension='10001']");
            Assert.IsNotNull(custodianIDNode);
        }

        /// <summary>
        /// Configures two explicit ID types and checks how many patient ids the exported header
        /// carries.
        /// </summary>
        [Test]
        public void Test_CCDA_IDSettings()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");
                return;
            }
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // The collection is built from the agent's current options and, after the two items
            // are added, is serialized back into the IDSettings option the agent reads.
            var idSettings = new IDOpt.IDCollection(agentInfo.Options);
            idSettings.Add(new IDOpt.IDItem(IDOpt.IDType.LoomisId));
            idSettings.Add(new IDOpt.IDItem(IDOpt.IDType.DirectId));

            agentInfo.Options["IDSettings"] = new NGValue(idSettings.SerializeThis());

            Guid patientID;
            EZDom queueXml;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            // Stores an NPI for the provider data before export, since Provider_ID_Option asks for
            // the National Provider ID.
            DBHelpers.UpdateNpi("00001", "0001", string.Empty, "Npi_123456");
            purpose = Purpose.Transfer;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            // The encounter ID is read from the queued XML so that the plan-of-care and order rows
            // below attach to the same encounter the export uses.
            Guid encounterID = queueXml.GetNodeGuid("//encounters/encounter/id");
            DBHelpers.InsertPlanOfCareGuideine(agentInfo, patientID, encounterID);
            DBHelpers.InsertOrder(agentInfo, patientID, encounterID);
            // The plan-of-care and order rows must exist before the run; inserting them afterwards
            // would leave them out of the exported document.
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA;
            resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            // Expects exactly three id elements under recordTarget/patientRole; any more or fewer
            // fails the test.
            Assert.IsTrue(resultCDA.GetNodes("/ClinicalDocument/recordTarget/patientRole/id").Count == 3);
        }

        /// <summary>
        /// Adds an outbound referral recipient, names it in the queue XML and checks that the
        /// document's informationRecipient is built from that recipient's stored record.
        /// </summary>
        [Test]
        public void Test_CCDA_With_IntendedRecipients()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA_With_IntendedRecipients Test Ignored as NIST validation service is down");
                return;
            }
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            // Uses a local stylesheet path resolved against the current directory instead of a
            // URI.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // Registers a recipient with a Direct address; the returned ID is what links the queue
            // entry to this recipient.
            var orRecipientId = DBHelpers.AddOutboundReferralRecipient("unittests@mail.example", HieRecipientType.DirectAddress, int.Parse("2210"));
            Guid patientID;
            var queueXml = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            // Creates the intendedRecipients/intendedRecipient path in the queue XML if needed,
            // then adds the recipient ID under it so the agent can look the recipient up.
            var intendRecips = queueXml.QueryCreateNode(null, "/parameters/medicalSummary/intendedRecipients/intendedRecipient");
            intendRecips.AddChild("outboundReferralRecipientId", orRecipientId.ToString());

            purpose = Purpose.Transfer;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA;
            resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            //Author
            Assert.AreEqual(@"mailto:unittest@mail.example", resultCDA.GetNodeValue("//author/assignedAuthor/telecom[starts-with(@value, 'mailto')]/@value"));
            //Information Recipient
            Assert.AreEqual(@"UnitTests", resultCDA.GetNodeValue("//informationRecipient/intendedRecipient/informationRecipient/name/family"));
            Assert.AreEqual(@"mailto:unittest@mail.example", resultCDA.GetNodeValue("//informationRecipient/intendedRecipient/telecom[starts-with(@value, 'mailto')]/@value"));
            // Two ids are expected on the intended recipient, and the one whose root is the Direct
            // coding system must carry the registered Direct address as its extension.
            Assert.That(resultCDA.GetNodes("//informationRecipient/intendedRecipient/id").Count, Is.EqualTo(2));
            Assert.That(resultCDA.GetNodeValue(string.Format("//informationRecipient/intendedRecipient/id[@root='{0}']/@extension", CodingSystem.Direct.Identifier)), Is.EqualTo("unittests@mail.example"));
            // Reads the recipient back from the database so the address assertions compare against
            // the stored practice fields rather than repeating literal values.
            OutboundReferralRecipient orRecipient = new OutboundReferralRecipientCollection(agentInfo, orRecipientId)[0];
            var telecomNode = resultCDA.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/telecom");
            // The organization telecom is expected as a tel: URI with use WP.
            Assert.That(telecomNode.GetAttributeValue("value"), Is.EqualTo("tel:+1-1234567890"));
            Assert.That(telecomNode.GetAttributeValue("use"), Is.EqualTo("WP"));
            var adr = resultCDA.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/addr");
            Assert.That(adr.GetNodeValue("streetAddressLine"), Is.EqualTo(orRecipient.ExternalPracticeAddressLine1));
            Assert.That(adr.GetNodeValue("city"), Is.EqualTo(orRecipient.ExternalPracticeCity));
            Assert.That(adr.GetNodeValue("state"), Is.EqualTo(orRecipient.ExternalPracticeState));
            Assert.That(adr.GetNodeValue("postalCode"), Is.EqualTo(orRecipient.ExternalPracticeZip));
        }

        /// <summary>
        /// Exports a patient with an encounter but no clinical data and checks that negated entries
        /// appear in three sections instead of real data.
        /// </summary>
        public void Test_CCDA_No_Clinical_Data()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");
                return;
            }
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // Creates a fresh patient and encounter rather than loading the standard test patient,
            // so no clinical records exist for them.
            var patientID = DBHelpers.AddPatient(agentInfo, Helper.LastName, "Test_CCDA_No_Clinical_Data", false);
            var encounter = DBHelpers.AddEncounter(agentInfo, patientID);

            // The client is only used to commit the cross-reference job and is disposed when the
            // using block ends.
            using (var client = agentInfo.CreateDBClient())
            {
                // Queues a cross-reference of the patient to an external ID of type
                // PatientLoomisID; nothing is stored until CommitJobs runs.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patientID), "44357", 
                    CrossReferenceManager.CrossReferenceType.PatientLoomisID);
                 agentInfo.CrossReferenceManager.CommitJobs(client);
            }
            purpose = Purpose.Transfer;
            // The encounter is passed directly and the queue XML is null, unlike the other tests,
            // which pass the loaded patient's XML.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, encounter, purpose, Guid.Empty, null);
            RunAgentAndAssertSuccess(queueID);

            var outDoc = new EZDom();
            outDoc.LoadXml(message);

            // For the section with this templateId, exactly one SUBJ observation must be negated.
            // The next three assertions require that observation's value to carry the expected
            // code, display name and code system, each exactly once.
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN' and @negationInd='true']").Count,
                            1);

            Assert.AreEqual(
                            outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/value[@code='55607006']").
                            Count, 1);
            Assert.AreEqual(
                            outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/value[@displayName='Problem']").
                            Count, 1);
            Assert.AreEqual(
                            outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/value[@codeSystem='2.16.840.1.113883.6.96']").
                            Count, 1);

            // The second section gets the same single negated observation, and its code element
            // must carry the expected code, code system and code system name.
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN' and @negationInd='true']").Count,
                            1);
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/code[@code='ASSERTION']").Count,
                            1);
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/code[@codeSystem='2.16.840.1.113883.5.4']").Count,
                            1);
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation[@classCode='OBS' and @moodCode='EVN']/code[@codeSystemName='HL7ActCode']").Count,
                            1);

            // The third section must contain exactly one negated substanceAdministration.
            Assert.AreEqual(outDoc.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../entry/substanceAdministration[@negationInd='true']").Count,
                            1);

        }

        /// <summary>
        /// Exports a C32 document in the CDSC variant with Include_Warning_In_CCD set to No and
        /// checks that no warning text appears in the checked sections.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC_Check_Warnings()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_C32_V25_CDSC_Check_Warnings Test Ignored as NIST validation service is down");
                return;
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32_CDSC;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Include_Warning_In_CCD"] = NGValue_No;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            Guid patientID;
            EZDom queueXml;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            // The C32 tests queue with the Referral purpose, while the CCDA tests use Transfer.
            purpose = Purpose.Referral;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            VerifyWarnings(resultCDA);
        }

        /// <summary>
        /// Same check as the CDSC test but with the plain C32 format and a remote stylesheet URI.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_Check_Warnings()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_C32_V25_Check_Warnings Test Ignored as NIST validation service is down");
                return;
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helper.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Include_Warning_In_CCD"] = NGValue_No;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            Guid patientID;
            EZDom queueXml;
            DBHelpers.LoadTestPatient(agentInfo, out patientID, out queueXml, false);
            purpose = Purpose.Referral;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientID, Guid.Empty, purpose, Guid.Empty, queueXml.InnerXml);
            RunAgentAndAssertSuccess(queueID);

            EZDom resultCDA = new EZDom();
            resultCDA.LoadXml(message);
            VerifyWarnings(resultCDA);
        }

        /// <summary>
        /// Each of the four sections is found by its templateId. The full XML of its text element,
        /// markup included, must not contain "WARNING: ", so IndexOf returning -1 is the passing
        /// case.
        /// </summary>
        private void VerifyWarnings(EZDom xml)
        {
            Assert.That(
                xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));
            Assert.That(
                xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));
            Assert.That(
                xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));
            Assert.That(
                xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));
        }

        /// <summary>
        /// Requires every given entryRelationship node to have typeCode COMP and inversionInd true;
        /// an empty node list asserts nothing.
        /// </summary>
        private static void VerifyProcedureERTypeCode(EZNodeList erNodes)
        {
            foreach (EZNode er in erNodes)
            {
                Assert.That(er.GetAttributeValue("typeCode"), Is.EqualTo("COMP"));
                Assert.That(er.GetAttributeValue("inversionInd"), Is.EqualTo("true"));
            }
        }

    }
}
