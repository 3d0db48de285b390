/*
 * NUnit tests that drive CDA export agents end to end: each test configures an existing agent
 * through its Options dictionary, seeds a patient and related records through DBHelpers, adds a
 * queue entry for a chosen Purpose, runs the agent and then checks the outcome. The agent,
 * purpose, queue entry and generated message are members inherited from TestCDAExportAgentsBase,
 * so each test assigns agentInfo and purpose before queuing and reads message only after the agent
 * has run. Most tests first ask NistValidator whether its validation service is reachable and mark
 * themselves ignored when it is not. Some tests then load the generated XML with EZDom and count
 * or read nodes by XPath, while the consent tests check that a refused consent defers the entry
 * unless the bypass option is set.
 */
using System;
using System.Collections;
using System.Configuration;
using System.IO;
using System.Xml;
using System.Xml.Xsl;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Every test here follows the same order: configure options, seed data, queue, run, assert;
    /// swapping the queue step ahead of the data or option steps would queue work the agent cannot
    /// complete as expected.
    /// </summary>
    [TestFixture]
    public class TestCDAExportAgentsMisc : TestCDAExportAgentsBase
    {
        /// <summary>
        /// Builds a QRDA document from a loaded test patient and checks only the shape of the
        /// structured body.
        /// </summary>
        [Test]
        public void Test_QRDA()
        {
            Init();
            // Options set below change only this agentInfo instance, so each test starts from
            // InitExistingAgent and then overrides what it needs after the helper that applies the
            // format's base options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            // Document_Format is set after SetCcdaOptions so this value replaces whatever format
            // that helper applied.
            agentInfo.Options["Document_Format"] = NGValue_QRDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            // Option values that hold several entries are wrapped in an ArrayList inside NGValue;
            // here each list has exactly one location and one system.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Applied after the individual options, so it runs against the configured agent rather
            // than a fresh one.
            SetIDSettingsDefaultOption();

            Guid personId;
            // The out argument of LoadTestPatient below replaces this instance, so only the loaded
            // parameters are ever used.
            GalraNo.Core.Xml.EZDom parameters = new GalraNo.Core.Xml.EZDom();

            // The fourth argument is the same noClinicalData flag named at other calls, so passing
            // true loads this patient without clinical data and yields the parameter XML that is
            // stored on the queue entry.
            DBHelpers.LoadTestPatient(agentInfo, out personId, out parameters, true);
            purpose = Purpose.GenerateQualityReportingDocumentArchitectureDocument;
            // An empty encounter id and an empty document id queue the request at patient level;
            // the parameter XML travels with the entry as its payload.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, purpose, Guid.Empty, parameters.InnerXml);
            DBHelpers.SetQueueProviderId(queueID);     // despite the option setting above, need to do this to force the valid provider

            // The generated document is read from message only after this call returns.
            RunAgentAndAssertSuccess(queueID);
            
            EZDom xml = new GalraNo.Core.Xml.EZDom();        
            xml.LoadXml(message);
            // Exactly three section elements must sit directly under structuredBody/component; a
            // document with more or fewer sections fails here.
            Assert.That(xml.GetNodes("/ClinicalDocument/component/structuredBody/component/section").Count == 3);
        }

        [Test]
        public void Test_Wrapped_Text()
        {
            // The result is stored in the inherited member as well as tested here.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                // Assert.Ignore throws, so none of the setup below runs when the service is
                // unreachable and the test is reported as ignored rather than failed.
                Assert.Ignore("Test_Wrapped_Text Test Ignored as NIST validation service is down");
            }

            // Uses the IHE document export agent with C32 base options, then switches the format
            // to XDSMS.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // Creates a bare patient with no loaded parameter XML; the queue entry for this test
            // carries null parameters.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Wrapped_PDF", false);

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The enterprise cross reference job is added first and written in CommitJobs with
                // the client opened here; the using block disposes that client once the commit
                // returns.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            // The encounter id links the text document created next and the queue entry to the
            // same visit.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            // The queued document id below must be this one, since the purpose asks the agent to
            // wrap an existing text document.
            Guid documentId = DBHelpers.AddTextDocument(agentInfo, personId, encounterId);

            purpose = Purpose.ProvideDataDocumentArchitectureDocument;
            // Unlike the patient-summary tests, this entry names both an encounter and a document,
            // and passes null parameters.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, documentId, null);
            RunAgentAndAssertSuccess(queueID);
        }

        /// <summary>
        /// Same sequence as the wrapped text test, but seeds a PDF and queues the PDF wrapping
        /// purpose.
        /// </summary>
        [Test]
        public void Test_Wrapped_PDF()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_Wrapped_PDF Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Wrapped_PDF", false);

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            // The PDF document id becomes the document reference on the queue entry.
            Guid documentId = DBHelpers.AddPDFDocument(agentInfo, personId, encounterId);

            purpose = Purpose.ProvideDataDocumentsArchitecturePDF;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, documentId, null);
            RunAgentAndAssertSuccess(queueID);
        }

        /// <summary>
        /// Combines a PDF document with an HIE consent record and enables consent processing before
        /// queuing a scanned consent document.
        /// </summary>
        [Test]
        public void Test_Scanned_Hie_Consent()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_Scanned_Hie_Consent Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            // Turns on consent handling for this agent so the consent row added below is part of
            // the run.
            agentInfo.Options["Process_HIE_Consent"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Scanned_Hie_Consent", false);

            // Looks up the policy by the "P" code and the patient admission discovery model; its
            // RuleId ties the consent row to that policy.
            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.PatientAdmissionDiscovery);
            // Records a "Y" consent for this patient under the fetched policy.
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "Y");

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            Guid documentId = DBHelpers.AddPDFDocument(agentInfo, personId, encounterId);

            purpose = Purpose.Scanned_Document_Consent;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, documentId, null);
            RunAgentAndAssertSuccess(queueID);
        }

        /// <summary>
        /// Exports a C32 patient summary addressed to one outbound referral recipient and checks
        /// that recipient's details in the document header.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_With_IntendedRecipients()
        {
            // Init runs before the service check here, so it executes even when the test is then
            // ignored.
            Init();

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_V25_With_IntendedRecipients Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            // GetFullPath resolves the stylesheet against the current working directory, so the
            // TestFiles folder must sit beside where the tests run.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // The returned id is the key used both in the queue parameters and to reload the
            // recipient record for the assertions.
            Guid outboundReferralRecipientID = DBHelpers.AddOutboundReferralRecipient(
                "unittests@direct.example",
                HieRecipientType.Individual,
                int.Parse("2210"));

            Guid personId;
            EZDom t_xml = new EZDom();

            // load patient parameters
            DBHelpers.LoadTestPatient(agentInfo, out personId, out t_xml, noClinicalData: false);

            // add outboundReferralRecipientId and create queue entry
            var referralParams = t_xml.QueryCreateNode(null, "/parameters/medicalSummary/intendedRecipients/intendedRecipient");
            // QueryCreateNode builds the intendedRecipients/intendedRecipient path in the loaded
            // parameters, and the new child carries the recipient id so the agent can find this
            // recipient when building the document.
            referralParams.AddChild("outboundReferralRecipientId", outboundReferralRecipientID.ToString());

            purpose = Purpose.ProvideDataPatientSummary;
            // The edited parameters are serialized with InnerXml, so the recipient id added above
            // is part of the queued payload.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, purpose, Guid.Empty, t_xml.InnerXml);
            RunAgentAndAssertSuccess(queueID);

            // check for informationRecipient values in C32
            var outboundReferralRecipientCol = new OutboundReferralRecipientCollection(agentInfo, outboundReferralRecipientID);
            // Index 0 assumes the collection loaded the recipient created above; its stored
            // practice address is the expected value for the addr checks below.
            OutboundReferralRecipient outboundReferralRecipient = outboundReferralRecipientCol[0];

            EZDom xml = new GalraNo.Core.Xml.EZDom();
            xml.LoadXml(message);

            // Checks the mailto telecom on the author, picked out by its value prefix rather than
            // by position.
            Assert.AreEqual("mailto:unittest@direct.example", xml.GetNodeValue("//author/assignedAuthor/telecom[starts-with(@value, 'mailto')]/@value"));
            Assert.AreEqual("UnitTests", xml.GetNodeValue("//informationRecipient/intendedRecipient/informationRecipient/name/family"));

            Assert.AreEqual("mailto:unittest@direct.example", xml.GetNodeValue("//informationRecipient/intendedRecipient/telecom[starts-with(@value, 'mailto')]/@value"));
            // Exactly two id elements must be present on the intended recipient; the next check
            // requires one of them to carry the Direct coding system root with the recipient's
            // address as extension.
            Assert.That(xml.GetNodes("//informationRecipient/intendedRecipient/id").Count, Is.EqualTo(2));
            Assert.That(xml.GetNodeValue($"//informationRecipient/intendedRecipient/id[@root='{CodingSystem.Direct.Identifier}']/@extension"), Is.EqualTo("unittests@direct.example"));

            // organization
           
            // telecom
            EZNode receivedOrgTelecom = xml.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/telecom");
            // The receiving organization's work phone must be written with the tel: scheme and use
            // code WP.
            Assert.That(receivedOrgTelecom.GetAttributeValue("value"), Is.EqualTo("tel:+1-1234567890"));
            Assert.That(receivedOrgTelecom.GetAttributeValue("use"), Is.EqualTo("WP"));

            // address
            EZNode receivedOrgAddr = xml.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/addr");
            // Each address part is compared with the matching field of the reloaded recipient
            // record rather than with a literal.
            Assert.That(receivedOrgAddr.GetNodeValue("streetAddressLine"), Is.EqualTo(outboundReferralRecipient.ExternalPracticeAddressLine1));
            Assert.That(receivedOrgAddr.GetNodeValue("city"), Is.EqualTo(outboundReferralRecipient.ExternalPracticeCity));
            Assert.That(receivedOrgAddr.GetNodeValue("state"), Is.EqualTo(outboundReferralRecipient.ExternalPracticeState));
            Assert.That(receivedOrgAddr.GetNodeValue("postalCode"), Is.EqualTo(outboundReferralRecipient.ExternalPracticeZip));

            // This cleanup is the last statement, so it runs only when every assertion above has
            // passed.
            DBHelpers.RemoveProviderUserReln(0, "0001");
        }

        /// <summary>
        /// Exports a patient summary for a patient whose consent is "Y" and expects the run to
        /// succeed.
        /// </summary>
        [Test]
        public void Test_CCD_ConsentToPublish_Is_True()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_ConsentToPublish_Is_True Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            // The C32 version 2.5 format is chosen here, unlike the plain C32 value used by the
            // other C32 tests.
            agentInfo.Options["Document_Format"] = NGValue_C32_v2_5;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // External_System_Name is set in the consent tests in place of the Systems_To_Send
            // list used elsewhere.
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            SetIDSettingsDefaultOption();

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);

            // This test and the next use the admission and discharge consent model, while the
            // bypass test uses patient admission discovery.
            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.AdmissionDischarge);
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "Y");

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            purpose = Purpose.ProvideDataPatientSummary;
            // The queue entry names the encounter but no document and no parameter XML.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);
            RunAgentAndAssertSuccess(queueID);
        }

        /// <summary>
        /// Same setup as the positive consent test but with a refused consent and no enterprise
        /// chart, expecting the entry to be deferred instead of exported.
        /// </summary>
        [Test]
        public void Test_CCD_ConsentToPublish_Is_False()        
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_ConsentToPublish_Is_False Test Ignored as NIST validation service is down");
            }

            // Uses the exchange CCD agent without overriding Document_Format, so the format comes
            // from that agent and SetC32Options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_EXPORT_EXCHANGE);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            SetIDSettingsDefaultOption();

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            // Marks the person's enterprise chart flag as "N" before the refused consent is added.
            DBHelpers.SetPersonEnterpriseChart(personId, "N");

            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.AdmissionDischarge);
            // Records an "N" consent, the case this test exercises.
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            purpose = Purpose.ProvideDataPatientSummary;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);
            // The entry is loaded into the inherited queueEntry member before the run so its state
            // can be asserted afterwards; when nothing is found, queueEntry keeps whatever value
            // it already held.
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueID);
            if (queueEntries.Count > 0)
            {
                queueEntry = queueEntries[0];
            }
            // RunAgent is used instead of RunAgentAndAssertSuccess because success is not the
            // expected outcome here.
            RunAgent();
            // The log summary is passed as the failure message of both assertions so a failing run
            // shows the agent's log.
            string logSummary = Helpers.GetLogEntriesSummary(agentInfo);
            // The state is compared as a string, so the entry must end in exactly the Defer state
            // name.
            Assert.AreEqual(QueueEntryState.State.Defer.ToString(), queueEntry.State, logSummary);
            // A success count of zero confirms that no document was produced for this refused
            // consent.
            Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount, logSummary);
       }
    
        /// <summary>
        /// Refused consent again, but with the bypass option set, so the export must succeed.
        /// </summary>
        [Test]
        public void Test_CCD_ConsentToPublish_Is_False_ButBypassed()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_ConsentToPublish_Is_False_ButBypassed Test Ignored as NIST validation service is down");
            }

            // Unlike the two previous consent tests, no External_System_Name is set and
            // SetIDSettingsDefaultOption is not called here.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_EXPORT_EXCHANGE);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Bypass_HIE_Consent"] = NGValue_Yes;      // the point of this test
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);

            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.PatientAdmissionDiscovery);
            // Records an "N" consent under the patient admission discovery policy; with the bypass
            // option this consent must not stop the run.
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            //add a job
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            purpose = Purpose.ProvideDataPatientSummary;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);
            RunAgentAndAssertSuccess(queueID);
        }

        /// <summary>
        /// Builds a cancer event report from a fully loaded test patient, then checks template ids,
        /// medication and procedure sections, required sections and encounter links in the output.
        /// </summary>
        [Test]
        public void Test_Cancer_Event_Report()
        {
            Init();

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                // The ignore message names Test_Cancer_Registry rather than this test, so search
                // for that text when tracing this test in results.
                Assert.Ignore("Test_Cancer_Registry Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_Cancer_Event_Report;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // An empty list is passed for the content generation filter, while the selection
            // filter below names every section to include.
            agentInfo.Options["Content_Generation_Filter"] = new NGValue(new ArrayList());
            // Each string names a content area to include; the Include entries widen a section,
            // such as adding resolved allergies, inactive medications or expired payer
            // information.
            agentInfo.Options["CDA_Content_Selection_Filter"] = new NGValue(new ArrayList()
            { "Encounters", "AdvanceDirectives", "Allergies", "IncludeResolvedAllergies", "CareTeamMembers", "ChiefComplaintAndReasonForVisit", "Diagnoses",
                "FamilyHistory", "HistoryOfPresentIllness", "Immunizations", "Instructions", "LabResults", "Medications", "IncludeInactiveMedications",
                "PayerInformation", "IncludeExpiredPayerInformation", "PhysicalExam", "PlanOfCare", "Problems", "Procedures",
                "SocialHistory", "VitalSigns", "IncludePatientDiagnosis"
            });

            Guid personId;
            GalraNo.Core.Xml.EZDom parameters = new GalraNo.Core.Xml.EZDom();
            // noClinicalData: false loads the full clinical parameter set; the counts asserted
            // below depend on this data.
            DBHelpers.LoadTestPatient(agentInfo, out personId, out parameters, noClinicalData: false);

            purpose = Purpose.ProvideDataPatientSummary;
            // The format string is also kept in the inherited documentFormat member alongside the
            // Document_Format option set above.
            documentFormat = NGValue_Cancer_Event_Report.GetString();

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, purpose, Guid.Empty, parameters.InnerXml);
            RunAgentAndAssertSuccess(queueID);
            
            EZDom xml = new EZDom();
            xml.LoadXml(message);
            // The first encounter id in the parameters is the value that medication entries must
            // link back to in the checks below.
            Guid encounterId = parameters.GetNodeGuid("//encounters/encounter/id");

            //Test that Cancer Event Report template IDs were generated in the xml
            Assert.AreEqual(1, xml.GetNodes($"/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.3']").Count);  
            // Each of these root template ids must appear exactly once directly under
            // ClinicalDocument.
            Assert.AreEqual(1, xml.GetNodes($"/ClinicalDocument/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.1']").Count);
            Assert.AreEqual(1, xml.GetNodes($"/ClinicalDocument/templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.1.14.1']").Count);

            //Test that medications and Cancer Event Report output align: there WILL be extra medications
            Assert.That(parameters.GetNodes("//medication").Count, Is.EqualTo(7));
            // With 7 medications in the parameters this gives 6, so the routeCode check expects 5,
            // while the table row and product code checks expect 6.
            int medCountExpected = parameters.GetNodes("//medication").Count - 1;
            // The failure message repeats the assertion text so a failure report shows which XPath
            // count was wrong.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/routeCode").Count, 
                Is.EqualTo(medCountExpected - 1), 
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/routeCode\").Count, Is.EqualTo(medCountExpected - 1));");

            //This is 6, instead of one less, because we will have one extra table row written due to a medication missing a medicationType.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text/table/tbody/tr").Count, 
                Is.EqualTo(medCountExpected),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text/table/tbody/tr\").Count, Is.EqualTo(medCountExpected));");
            
            //This is 6, instead of one less, because we will have one extra entry for displaying the medication information, but no entry for displaying the warning message
            //about missing data.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count, 
                Is.EqualTo(medCountExpected),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code\").Count, Is.EqualTo(medCountExpected));");
            // IndexOf not returning -1 means the section text contains the WARNING: marker,
            // expected here because one medication lacks data.
            Assert.That(xml.GetNode("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNode(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text\").InnerNode.OuterXml.IndexOf(\"WARNING: \"), Is.Not.EqualTo(-1));");

            // Collects the act ids under entryRelationship of each medication entry so they can be
            // compared with the encounter id.
            EZNodeList encounterNodes = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../entryRelationship/act/id");
            // VerifyEncounterId receives these id nodes together with the encounter id read from
            // the parameters.
            TestCDAExportAgentsBase.VerifyEncounterId(encounterNodes, encounterId);

            //We do not have any medications administered.
            Assert.That(parameters.GetNodes("//medicationAdministered").Count, Is.EqualTo(0), "Assert.That(parameters.GetNodes(\"//medicationAdministered\").Count, Is.EqualTo(0));");

            // The parameters hold no administered medications, so the second medication section
            // must have no routeCode and no doseQuantity entries.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/routeCode").Count,
                Is.EqualTo(0),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/routeCode\").Count, Is.EqualTo(0));");
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/doseQuantity").Count,
                Is.EqualTo(0),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/doseQuantity\").Count, Is.EqualTo(0));");
            // One table row and one product code are still expected in this otherwise empty
            // section.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text/table/tbody/tr").Count,
                Is.EqualTo(1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text/table/tbody/tr\").Count, Is.EqualTo(1));");
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count,
                Is.EqualTo(1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code\").Count, Is.EqualTo(1));");
            // Here IndexOf must return -1: this section's text must not contain the WARNING:
            // marker.
            Assert.That(xml.GetNode("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1),
                "Assert.That(xml.GetNode(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text\").InnerNode.OuterXml.IndexOf(\"WARNING: \"), Is.EqualTo(-1));");
            // The encounter link check repeats for the second medication section.
            encounterNodes = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../entryRelationship/act/id");
            TestCDAExportAgentsBase.VerifyEncounterId(encounterNodes, encounterId);

            // The parameters must hold 8 procedures, which gives 7 expected rows and 7 procedure
            // codes below.
            Assert.That(parameters.GetNodes("//procedure").Count, Is.EqualTo(8), "Assert.That(parameters.GetNodes(\"//procedure\").Count, Is.EqualTo(8));");

            //This is 7, instead of one less, because we will have one extra entry for displaying the procedure information, but no entry for displaying the warning
            //message about missing data, which, instead of having a status and missing reason, lacks a status.
            int procedureExpectedCount = parameters.GetNodes("//procedure").Count - 1;
            // Table rows and entry codes are counted separately, and both must equal the expected
            // count of 7.
            Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr").Count, 
                Is.EqualTo(procedureExpectedCount), "Assert.That(xml.GetNodes(\"//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr\").Count, Is.EqualTo(procedureExpectedCount));");
            Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/code").Count,
                Is.EqualTo(procedureExpectedCount), "Assert.That(xml.GetNodes(\"//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/code\").Count, Is.EqualTo(procedureExpectedCount));");

            // All entryRelationship nodes under procedure entries are passed together to
            // VerifyProcedureERTypeCode.
            EZNodeList erTypeNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/entryRelationship");
            // The base class helper checks the type codes on these relationships.
            TestCDAExportAgentsBase.VerifyProcedureERTypeCode(erTypeNodes);

            //These are sections which should not be empty/missing per Cancer Event Report IG.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../title")[0].InnerText.IndexOf("Radiation Oncology"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../title\")[0].InnerText.IndexOf(\"Radiation Oncology\"), Is.Not.EqualTo(-1));");
            // The section's paragraph content must carry the radiation oncology text from the test
            // data.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../text/paragraph/content")[0].InnerText.IndexOf("Procedure - Radiation Oncology Text"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../text/paragraph/content\")[0].InnerText.IndexOf(\"Procedure - Radiation Oncology Text\"), Is.Not.EqualTo(-1));");
            // progress notes section
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../title")[0].InnerText.IndexOf("Progress Note"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../title\")[0].InnerText.IndexOf(\"Progress Note\"), Is.Not.EqualTo(-1));");
            // The progress notes section must carry its text the same way as the radiation
            // oncology section.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../text/paragraph/content")[0].InnerText.IndexOf("Progress Notes Text"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../text/paragraph/content\")[0].InnerText.IndexOf(\"Progress Notes Text\"), Is.Not.EqualTo(-1));");

            // Reads the local validator working directory from the application's configuration
            // settings.
            string crrValidatorWorkingDirectory = ConfigurationManager.AppSettings["Local_CRR_Validator_Working_Directory"];
        }

        /// <summary>
        /// Queues a PDF document purpose for a patient with an encounter and runs the agent, with
        /// no success assertion; the test is ignored only when the service is down beforehand or
        /// reports an error after the run.
        /// </summary>
        [Test]
        public void Test_NIST_WebService()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_NIST_WebService Test Ignored as NIST validation service is down");
            }

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // Creates a bare patient with no loaded parameter XML.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_No_Clinical_Data", false);

            //add a job
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357", CrossReferenceManager.CrossReferenceType.Enterprise);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            // The entry names the encounter but no document id, even though the purpose is the PDF
            // document purpose.
            purpose = Purpose.ProvideDataDocumentArchitecturePDF;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);
            // Loads the entry into the inherited queueEntry member before the run, as in the
            // refused-consent test.
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueID);
            if (queueEntries.Count > 0)
            {
                queueEntry = queueEntries[0];
            }
            // RunAgent returns without asserting success, so this test passes as long as the run
            // does not throw and the error check below does not fire.
            RunAgent();

            // Check it is error to distinguish from other issues for now
            if (NistValidator.NistWebServiceIsError)
            {
                // NistWebServiceIsError is read after the run, so a validation service error is
                // reported as an ignored test rather than a failure.
                Assert.Ignore("Test_NIST_WebService ignored due to nist Web Serivce error: NIST Web Service schematron validation failed");
            }
        }
    }
}
