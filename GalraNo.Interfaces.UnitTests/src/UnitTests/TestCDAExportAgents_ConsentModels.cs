/*
 * Runs export agents end to end and checks their results. Each test first checks that the NIST
 * validation service answers, then configures an existing agent's options and seeds the database
 * with a patient and, depending on the case, an encounter, a document, a consent or a referral
 * recipient. It then links the patient to MPI id 44357, queues one entry with a chosen purpose and
 * runs the agent through RunAgentAndAssertSuccess. The tests share the instance fields agentInfo,
 * purpose, message and nistValidationServiceIsUp, and each test reassigns them before use. Where
 * content is checked, message is loaded into an EZDom only after the run and probed with XPath
 * that locates CCD sections by templateId root.
 */
using System;
using System.IO;
using System.Collections;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.CDBL;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.Interfaces.UnitTest.TransactionRouting;
using GalraNo.Interfaces.UnitTest.Attachment;
using GalraNo.Interfaces.UnitTests.Mock;
using GalraNo.Interfaces.Workspaces.DataModel;
using GalraNo.Data;
using NUnit.Framework;
using RConsentScope = GalraNo.Interfaces.DataModel.ConsentScope;
using RConsentStatus = GalraNo.Interfaces.DataModel.ConsentStatus;
using GalraNo.Interfaces.Common.Mock;
using GalraNo.Interfaces.UnitTest.Rosetta;
using GalraNo.Hie.TestFramework;
using DataSourceType = GalraNo.Interfaces.DataModel.DataSourceType;
using DocumentStatusGroup = GalraNo.Interfaces.Common.DocumentStatusGroup;
using LegacyClinicalDataRetrieval = GalraNo.Interfaces.DataModel.LegacyClinicalDataRetrieval;
using LegacyPatient = GalraNo.Interfaces.DataModel.LegacyPatient;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.BusinessLogicLayer.Query;
using GalraNo.Interfaces.BusinessLogicLayer.EMRLegacyData;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier,
                                       IBusinessLogicLayer
    {
        /// <summary>
        /// Asserts that each node in idNodes contains the text of encounterId somewhere in its
        /// outer XML. Guid.ToString() yields the lowercase hyphenated form and this IndexOf is
        /// case-sensitive, so an id written in uppercase or without hyphens fails. An empty list
        /// makes no assertion and passes.
        /// </summary>
        static void VerifyEncounterId(EZNodeList idNodes, Guid encounterId)
        {
            foreach (EZNode id in idNodes)
            {
                // OuterXml covers the element's attributes and all its children, so a match in a
                // nested child also satisfies the check; -1 means the text is absent everywhere.
                Assert.That(id.InnerNode.OuterXml.IndexOf(encounterId.ToString()), Is.Not.EqualTo(-1));
            }
        }

        /// <summary>
        /// Returns the Guid read from the id child of the last node, because each pass of the loop
        /// overwrites the previous value. For nodes carrying ids A, B and C it returns C. With an
        /// empty list the loop never runs and the result is the freshly generated random Guid,
        /// which matches no stored encounter.
        /// </summary>
        static Guid GetLatestEncounterIdForAdvanceDirective(EZNodeList idNodes)
        {

            var nodes = idNodes;

            // This random value survives only when nodes is empty; any node replaces it.
            var encounterId = Guid.NewGuid();
            for (var i = 0; i < nodes.Count; i++)
            {
                var idNode = nodes[i];
                var tempEncounterId = idNode.GetNodeGuid("id");

                encounterId = tempEncounterId;
            }

            return encounterId;

        }

        #region C32/ CCD export


        /// <summary>
        /// The patient has one encounter and no recorded problems, allergies or medications, and is
        /// exported as C32. The assertions expect exactly one placeholder entry in each of those
        /// three sections and a service event whose low and high dates both start with 20070101.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Clinical_Data()
        {

            // Assert.Ignore throws, so a down service marks the test ignored before any agent or
            // database setup runs, and the return after it is never reached.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_V25_No_Clinical_Data Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            // The option assignments come after SetC32Options, so where both touch the same key,
            // the value assigned here is the one left in Options when the agent runs.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            // This encounter id is passed to the queue entry. Tests that pass Guid.Empty in that
            // position exercise the path where no encounter is attached.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
#endregion

            #region Create Cross references

            // The client is opened only to commit the cross-reference job that ties this patient
            // to MPI id 44357. The using block disposes it right after CommitJobs, before the
            // queue entry is added. Every test in this file uses the same MPI id.
            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }            
            #endregion

            #region Create Queue Entries

            // Set purpose to Document Ready
            purpose = Purpose.DocumentReady;

            #endregion

            // The fourth argument is the purpose just set. The document tests pass a document id
            // in the fifth position where Guid.Empty stands here, and null means no extra XML
            // parameters, unlike the intended-recipient test.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, Guid.Empty, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);

            // Main assertion come in for nodes and attributes
            var domTestResult = new EZDom();
            ((EZDom)domTestResult).LoadXml(message);

            #region Assert for No Known Problems

            // Each path finds a section by its templateId root, steps up with .. to the section
            // and then down to its entries. The count must be exactly 1, so a duplicate or missing
            // placeholder fails. For the problems section the value code, the display name and
            // negationInd='true' on the observation are each checked separately.
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.11']/../entry/observation/value[@code='55607006']").Count, 1); // code
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.11']/../entry/observation/value[@displayName='Problem']").Count, 1);
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.11']/../entry/observation[@negationInd='true']").Count, 1);
            #endregion   

            #region Assert for No Known Allergies
            // Allergies section. This first path requires act directly under entry, while the next
            // two use entry//act, which also accepts an act nested deeper.
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry/act/entryRelationship/observation/value[@code='64970000']").Count, 1); // code SUBSTANCE TYPE UNKNOWN
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry//act/entryRelationship/observation/value[@displayName='Substance Type Unknown']").Count, 1);
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry//act/entryRelationship[@inversionInd='false']").Count, 1);
            #endregion

            #region Assert for No Known Medication
            // Medications section. Here the code sits on substanceAdministration's own code
            // element rather than on an observation value.
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/code[@code='182904002']").Count, 1); // code DRUG TREATMENT UNKNOWN
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/code[@displayName='Drug Treatment Unknown']").Count, 1);
            #endregion

            #region Verify serviceEvent.
            //Verify documentationOf tag with service event

            //<effectiveTime>
            //  <low value = "20070101" />
            //   <high value = "20070101" />
            // </ effectiveTime >

            //Match only the date
            Assert.AreEqual("20070101", domTestResult.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value").Substring(0, 8));
            // As with the low value, only the first eight characters (the yyyyMMdd part) are
            // compared, so any time or offset suffix is ignored. A value shorter than eight
            // characters makes Substring throw, and the test fails with an exception rather than
            // an assertion message.
            Assert.AreEqual("20070101", domTestResult.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value").Substring(0, 8));
            #endregion
        }

        /// <summary>
        /// Setup matches the no-clinical-data test, plus the patient-level indicators for no active
        /// medication and no unresolved allergies. With those set, the allergy and medication
        /// sections are expected to carry different codes and display names from the unknown-status
        /// placeholders. The problems section and service event are not checked here.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Clinical_Data_With_No_UnResolved_Allergies_And_No_Active_Medication()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_V25_No_Clinical_Data Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
           
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }            
            #endregion

            #region Patient Allergies and Medication
            // Both indicators are written before the queue entry is created and the agent runs, so
            // the export reads them from the stored patient.
            DBHelpers.SetPatientNoActiveMedicationIndicator(patientId, 'Y');
            DBHelpers.SetPatientNoUnResolvedAllergyIndicator(patientId, 'Y');
            #endregion

            #region Create Queue Entries

            // Set purpose to Document Ready
            purpose = Purpose.DocumentReady;

            #endregion

            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, Guid.Empty, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);

            // Main assertion come in for nodes and attributes
            var domTestResult = new EZDom();
            ((EZDom)domTestResult).LoadXml(message);

            #region Assert for No Known Allergies
            // The paths match the first test; only the code and display name differ. XPath
            // attribute comparison is exact, so the display name's casing must match the
            // exporter's output character for character.
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry/act/entryRelationship/observation/value[@code='160244002']").Count, 1); // Code No Known Allergy
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry//act/entryRelationship/observation/value[@displayName='No Known allergies']").Count, 1);
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.2']/../entry//act/entryRelationship[@inversionInd='false']").Count, 1);
            #endregion

            #region Assert for No Known Medication
            // The medication entry now expects the no-drug-prescribed code in place of the
            // unknown-treatment code asserted in the first test.
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/code[@code='182849000']").Count, 1); // code NO DRUG TREATMENT PRESCRIBED
            Assert.AreEqual(domTestResult.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/code[@displayName='No Drug Therapy Prescribed']").Count, 1);
            #endregion

        }      


        /// <summary>
        /// Queues a C32 export for a patient with no encounter and checks that the service event's
        /// low and high dates both fall on the local date at the time the assertions run.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Encounter()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_V25_No_Encounter Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            Helpers.SetC32Options(agentInfo);
            // The format is built here from the literal string C32 rather than taken from the
            // shared NGValue_C32 field used by the other C32 tests.
            agentInfo.Options["Document_Format"] = new NGValue("C32");
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);

            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }

            

            #endregion

            #region Create Queue Entries

            // Set purpose to Document Ready
            purpose = Purpose.DocumentReady;

            #endregion

            // Passing Guid.Empty for the encounter is what sets this test apart; no encounter was
            // created for the patient.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose, Guid.Empty, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);

            // Main assertion come in for nodes and attributes
            var domTestResult = new EZDom();
            ((EZDom)domTestResult).LoadXml(message);

            //Verify documentationOf tag with service event.
            #region verify serviceEvent.
            //<effectiveTime>
            //  <low value = "20070101" />
            //   <high value = "20070101" />
            // </ effectiveTime >

            var expectedStartDate = DateTime.Now;
            //Match only the date
            Assert.AreEqual(expectedStartDate.ToString("yyyyMMdd"), DateTime.ParseExact(domTestResult.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value"), "yyyyMMddHHmmsszzzz", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd"));

            // ParseExact reads the attribute with the invariant culture as yyyyMMddHHmmss followed
            // by an offset, and throws if the text has another layout. Because the text carries an
            // offset, the parsed time is converted to local time before its date is formatted.
            // That date is then compared with DateTime.Now's date, the same way the low value was
            // checked just above.
            var expectedEndDate = DateTime.Now;

            Assert.AreEqual(expectedEndDate.ToString("yyyyMMdd"), DateTime.ParseExact(domTestResult.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value"), "yyyyMMddHHmmsszzzz", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd"));
            #endregion
        }


        /// <summary>
        /// Transition-of-care C32 export of a patient with one encounter and no clinical data. Only
        /// the agent run's success is asserted; no document content is inspected.
        /// </summary>
        [Test]
        public void Test_CCD_C32_No_Clinical_Data()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_No_Clinical_Data Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            // Path.GetFullPath resolves TestFiles\CCD.xsl against the process's current working
            // directory, so the file must be reachable from wherever the tests are started.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_No_Clinical_Data", false);
             
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }

            

            #endregion

            #region Create Queue Entries

            // Set purpose to Transition Of Care
            purpose = Purpose.TransitionOfCare;

            #endregion

            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, Guid.Empty, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);
        }

        #endregion

        #region IHE/ Scanned Document 

        /// <summary>
        /// Exports a stored text document with the IHE document export agent in XDSMS format. The
        /// patient, encounter and text document are created first, and the entry is queued with
        /// purpose DocumentCCDExport and the document's id.
        /// </summary>
        [Test]
        public void Test_Wrapped_Text()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_Wrapped_Text Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            // The format here is XDSMS rather than C32, and no stylesheet option is set for this
            // agent.
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Wrapped_PDF", false);

            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }

            

            #endregion

            // The encounter and document are created after the cross-reference commit. Both ids
            // are needed by the queue entry, so they must exist before AddQueueEntry.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            Guid documentId = DBHelpers.AddTextDocument(agentInfo, patientId, encounterId);

            #region Create Queue Entries

            // Set purpose to Document CCD Export
            purpose = Purpose.DocumentCCDExport;

            #endregion

            // The document id goes in the fifth argument, so the queue entry refers to that
            // specific stored document.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, documentId, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);
        }

        /// <summary>
        /// Follows the same flow as Test_Wrapped_Text but stores a PDF document and queues it with
        /// purpose DocumentSent; only run success is asserted.
        /// </summary>
        [Test]
        public void Test_Wrapped_PDF()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_Wrapped_PDF Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Wrapped_PDF", false);

            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }
            #endregion

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            // AddPDFDocument in place of AddTextDocument, together with the purpose, are the only
            // data differences from the text test.
            Guid documentId = DBHelpers.AddPDFDocument(agentInfo, patientId, encounterId);

            #region Create Queue Entries

            // Set purpose to Document Sent
            purpose = Purpose.DocumentSent;

            #endregion

            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, documentId, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);
        }

        /// <summary>
        /// Like the PDF test, but HIE consent processing is switched on and an opt-in consent is
        /// recorded for the patient; the entry is queued as FaxReceived.
        /// </summary>
        [Test]
        public void Test_Scanned_Hie_Consent()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_Scanned_Hie_Consent Test Ignored as NIST validation service is down");
                return;
            }

            

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_IHE_DOCUMENT_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            // This option is set before the agent runs, so the stored consent is in play during
            // the export.
            agentInfo.Options["Process_HIE_Consent"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_Scanned_Hie_Consent", false);
            // GetPolicy with "P" under the DeNovo consent model supplies the rule whose RuleId the
            // consent row references. AddHieConsent then records the consent with the arguments
            // "0001" and "Y" before the document is queued.
            var optInPolicy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.DeNovo);
            DBHelpers.AddHieConsent(agentInfo, patientId, "0001", optInPolicy.RuleId, "Y");
            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }
            #endregion

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            Guid documentId = DBHelpers.AddPDFDocument(agentInfo, patientId, encounterId);

            #region Create Queue Entries

            // Set purpose to Fax Received
            purpose = Purpose.FaxReceived;

            #endregion

            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, documentId, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);
        }
        #endregion


        #region CCDA intended recipient tests

        /// <summary>
        /// Exports a C32 document that names an outbound referral recipient. It checks the author's
        /// mail telecom, the recipient's name, telecom and two ids, and the receiving
        /// organization's telecom and address.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_With_IntendedRecipients()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_C32_V25_With_IntendedRecipients Test Ignored as NIST validation service is down");
                return;
            }

            #region Create a Test receipient and a patient
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@Path.GetFullPath(@"TestFiles\CCD.xsl"));
            // Location_To_Send and Systems_To_Send take ArrayList values wrapped in NGValue; each
            // list holds a single entry here.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            // The recipient is created as an external provider. Its returned id is what links it
            // to the queue entry through the extra XML built below, and it is later used to read
            // the stored recipient back.
            var recipientId = DBHelpers.AddOutboundReferralRecipient("unittests@mail.example", HieRecipientType.ExternalProvider, int.Parse("2210"));

            Guid patientId;
            EZDom extraXml;
            // LoadTestPatient returns both a patient id and an EZDom of extra parameters through
            // out arguments. No encounter or cross reference is created in this test.
            DBHelpers.LoadTestPatient(agentInfo, out patientId, out extraXml, false);

            // add parameters/medicalSummary/intendedRecipients/intendedRecipient/outboundReferralRecipientId
            var intendedRecipientNode = extraXml.QueryCreateNode(null, "/parameters/medicalSummary/intendedRecipients/intendedRecipient");
            // The recipient id is added under
            // /parameters/medicalSummary/intendedRecipients/intendedRecipient. That XML is passed
            // with the queue entry, which is how the export learns which recipient to include.
            intendedRecipientNode.AddChild("outboundReferralRecipientId", recipientId.ToString());
            #endregion

            #region Create Queue Entries

            // Set purpose to Document Ready
            purpose = Purpose.DocumentReady;

            #endregion

            // InnerXml is taken after the recipient child has been added, so the queued parameters
            // include it. The encounter and document arguments are both Guid.Empty.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose, Guid.Empty, extraXml.InnerXml);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);

            // Main assertion come in for nodes and attributes
            var domTestResult = new EZDom();
            ((EZDom)domTestResult).LoadXml(message);

            #region verify Author
            // Verify author
            Assert.AreEqual("mailto:unittest@mail.example", domTestResult.GetNodeValue("//author/assignedAuthor/telecom[starts-with(@value, 'mailto')]/@value"));
            #endregion

            #region Verify intended recipient

            // The recipient must have exactly two id elements. The one selected by the Direct
            // coding system root must carry, as its extension, the address that was given to
            // AddOutboundReferralRecipient.
            Assert.AreEqual("UnitTests", domTestResult.GetNodeValue("//informationRecipient/intendedRecipient/informationRecipient/name/family"));
            Assert.AreEqual("mailto:unittest@mail.example", domTestResult.GetNodeValue("//informationRecipient/intendedRecipient/telecom[starts-with(@value, 'mailto')]/@value"));
            Assert.That(domTestResult.GetNodes("//informationRecipient/intendedRecipient/id").Count, Is.EqualTo(2));
            Assert.That(domTestResult.GetNodeValue(string.Format("//informationRecipient/intendedRecipient/id[@root='{0}']/@extension", CodingSystem.Direct.Identifier)), Is.EqualTo("unittests@mail.example"));
            #endregion

            #region Verify recipient organization name
            // The recipient is read back through OutboundReferralRecipientCollection, so the
            // address assertions compare against stored practice fields rather than fixed strings.
            // Indexing [0] throws if the lookup returns no recipient.
            var recipient = new OutboundReferralRecipientCollection(agentInfo, recipientId)[0];

            // telecom
            EZNode telecomNode = domTestResult.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/telecom");
            // The organization's telecom is checked against a fixed phone value and the WP use
            // code, not against the stored recipient.
            Assert.That(telecomNode.GetAttributeValue("value"), Is.EqualTo("tel:+1-1234567890"));
            Assert.That(telecomNode.GetAttributeValue("use"), Is.EqualTo("WP"));

            // addr
            EZNode addrNode = domTestResult.GetNode("//informationRecipient/intendedRecipient/receivedOrganization/addr");
            // Each addr child's text must equal the matching stored practice field exactly.
            Assert.That(addrNode.GetNodeValue("streetAddressLine"), Is.EqualTo(recipient.ExternalPracticeAddressLine1));
            Assert.That(addrNode.GetNodeValue("city"), Is.EqualTo(recipient.ExternalPracticeCity));
            Assert.That(addrNode.GetNodeValue("state"), Is.EqualTo(recipient.ExternalPracticeState));
            Assert.That(addrNode.GetNodeValue("postalCode"), Is.EqualTo(recipient.ExternalPracticeZip));
            #endregion
        }

        #endregion

        /// <summary>
        /// Exports a C32 v2.5 document for a patient who has an opt-in consent under the IAC
        /// consent model and one encounter. Only the agent run's success is asserted.
        /// </summary>
        [Test]
        public void Test_CCD_ConsentToPublish_Is_True()
        {

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();

            if (nistValidationServiceIsUp == false)
            {
                Assert.Ignore("Test_CCD_ConsentToPublish_Is_True Test Ignored as NIST validation service is down");
                return;
            }

            #region Create Patient

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32_v2_5;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // External_System_Name is set only in this test, alongside the v2.5 format.
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");

            SetIDSettingsDefaultOption();
            // Making unique entries for each patient
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            // These are the same GetPolicy and AddHieConsent calls as the scanned consent test,
            // but with ConsentModelType.IAC, and Process_HIE_Consent is not set for this agent.
            // The consent is recorded before the encounter is added.
            var optInPolicy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.IAC);
            DBHelpers.AddHieConsent(agentInfo, patientId, "0001", optInPolicy.RuleId, "Y");
            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            #endregion

            #region Create Cross references

            using (DatabaseClient dbClientForCache = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(patientId, "44357",
                                                 CrossReferenceManager.CrossReferenceType.PatientMPIID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClientForCache);
            }
            #endregion

            #region Create Queue Entries

            // Set purpose to Document Ready
            purpose = Purpose.DocumentReady;

            #endregion

            // Success of the run is the only check; the effect of the consent on the exported
            // document is not inspected.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, purpose, Guid.Empty, null);

            //Run Agent and assert success. Exception will be thrown if it fails.
            RunAgentAndAssertSuccess(queueId);
        }
        }
}
