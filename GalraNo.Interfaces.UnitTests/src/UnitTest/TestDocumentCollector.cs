/*
 * Tests DocumentCollector.Collect against a live database and an EZiREM message tree, checking
 * which queued documents pass the export filters and what gets written for them. Before each test,
 * Init clears rows under the shared test last name and builds an AgentInfo whose options set the
 * category, type, practice and description filters. It also creates an EZiREM with an empty
 * documents node and new Rhino Mocks converters. Each test changes one option, inserts a patient,
 * encounter and document through DBHelpers, and queues the document under a Purpose. It then
 * reloads the entry through QueueEntryCollection, runs Collect, and asserts the entry's State
 * string (Pending when the document passes, PendingFilter when a filter rejects it) and the
 * document nodes Collect wrote. TearDown disposes the AgentInfo, so no test reuses another's
 * options or connection.
 */
using System;
using System.Text;
using System.Collections;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.EMR;
using GalraNo.EMR.Controls;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core;
using GalraNo.Core.Diagnostics;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using Harness = GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer.Contracts;
using GalraNo.Interfaces.BusinessLogicLayer.Contracts.Documents;
using GalraNo.Interfaces.BusinessLogicLayer.Contracts.Providers;
using GalraNo.EMR.Controls.Documents;
using Rhino.Mocks;
using enumExportFileFormat = GalraNo.EMR.Controls.Documents.DocumentExport.enumExportFileFormat;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// NUnit calls Init before and TearDown after each test method, so the four fields below are
    /// rebuilt for every test and hold no state across them.
    /// </summary>
    [TestFixture]
    public class TestDocumentCollector
    {
        /// <summary>
        /// Shared by the collector, the DBHelpers inserts and the QueueEntryCollection loads, so
        /// option changes a test makes here are seen by all three.
        /// </summary>
        AgentInfo agentInfo;
        /// <summary>
        /// Collect writes document nodes into this tree, and tests read them back with XPath
        /// through GetNodeValue and GetNodeGuid.
        /// </summary>
        EZiREM iREM;
        /// <summary>
        /// A new mock is made in each Init, so expectations and recorded calls from one test never
        /// affect another.
        /// </summary>
        IGalraNoDocumentConverter documentConverter;
        /// <summary>
        /// Mocked like documentConverter; only the image conversion test sets an expectation on it.
        /// </summary>
        IGalraNoImageConverter imageConverter;

        [SetUp]
        public void Init()
        {
            // Runs before any insert, so rows from an earlier run or a failed test under the same
            // last name don't linger into this test.
            DBHelpers.RemovePatient(Helpers.LastName);

            // The agent name is passed twice, and the connection settings come from the DBInfo
            // singleton. Every database call in the test goes through this object.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
                                        DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
            // Defaults that most tests leave alone. Each test overrides at most a few of them
            // before inserting its rows.
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["Export_Billable_Encounter"] = Helpers.ngNo;
            agentInfo.Options["Export_Clinical_Encounter"] = Helpers.ngYes;
            // One category, "UnitTests". The RTF and PDF inserts are expected to pass it, since
            // Test_DocumentExport_AllMatch ends in Pending with these defaults.
            ArrayList userDefinedDocTypeCodes = new ArrayList();
            userDefinedDocTypeCodes.Add("UnitTests");
            agentInfo.Options["Document_Export_Category"] = new NGValue(userDefinedDocTypeCodes);
            // Allowed type codes. Test_ImageExport_NoTypeMatch drops "IMG" to show images are
            // filtered by this list.
            ArrayList types = new ArrayList();
            types.Add("DOC");
            types.Add("IMG");
            agentInfo.Options["Document_Export_Type"] = new NGValue(types);
            // Only practice "0001" is exported. It matches Practice_Id below.
            ArrayList practicesToSend = new ArrayList();
            practicesToSend.Add("0001");
            agentInfo.Options["Practice_To_Send"] = new NGValue(practicesToSend);
            // One allowed description. It matches the RTF document DBHelpers inserts, because
            // AllMatch passes with it.
            ArrayList docTypeDescriptions = new ArrayList();
            docTypeDescriptions.Add("UnitTests_RTF_Document");
            agentInfo.Options["Document_Export_Description"] = new NGValue(docTypeDescriptions);

            // Practice id, time zone label, query timeout in seconds as a string, and audit flag,
            // all read through the same Options indexer.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Enable_Advanced_Audit"] = Helpers.ngYes;

            // Built after the options are set, so it is created from the final defaults.
            iREM = new EZiREM(agentInfo);
            // Creates the encounter's documents node up front, so Collect has a parent for the
            // document nodes it adds.
            iREM.CreateNode("/iREM/encounters/encounter/documents");

            // GenerateMock makes mocks that record calls, so tests can later use AssertWasCalled
            // and GetArgumentsForCallsMadeOn on them.
            documentConverter = MockRepository.GenerateMock<IGalraNoDocumentConverter>();
            imageConverter = MockRepository.GenerateMock<IGalraNoImageConverter>();
        }

        [TearDown]
        public void TearDown()
        {
            // Stays null if the AgentInfo constructor threw in Init, because the previous test's
            // TearDown reset the field.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                // Clearing the field keeps this test's disposed instance from reaching the next
                // test if its Init fails early.
                agentInfo = null;
            }
        }

        /// <summary>
        /// The entry carries Guid.Empty for person, encounter and document, so no document row
        /// matches. The test passes only if Collect throws ApplicationException, and it hands
        /// Collect a null iREM.
        /// </summary>
        [Test, ExpectedException(typeof(System.ApplicationException))]
        public void Test_DocumentGuidNotFound()
        {
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, System.Guid.Empty, System.Guid.Empty,
                                                   Purpose.ExportRTFDocument, System.Guid.Empty, null);
            // Loads entries by queue id. Index 0 is the single entry AddQueueEntry just created.
            QueueEntryCollection queEntryCol = new QueueEntryCollection(agentInfo, queueID);
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(null, queEntryCol[0]);
        }

        [Test]
        public void Test_DocumentExport_NoCategoryMatch()
        {
            // Replaces the "UnitTests" category with one the inserted RTF document lacks. Collect
            // should then leave the entry filtered, not throw.
            ArrayList docTypeCodes = new ArrayList();
            docTypeCodes.Add("CategoryNotFound");
            agentInfo.Options["Document_Export_Category"] = new NGValue(docTypeCodes);

            // The final false argument is passed the same way in every patient insert here.
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            // Collect updates qEntry's State in place. The assertion reads it back from the same
            // object, not from the database.
            collector.Collect(iREM, qEntry);

            // State is compared as a string, so the enum value is turned into its name with
            // ToString.
            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test]
        public void Test_DocumentExport_NoTypeMatch()
        {
            // Neither "AUD" nor "EML" covers the RTF document, so the type filter rejects it.
            ArrayList docTypeCodes = new ArrayList();
            docTypeCodes.Add("AUD");
            docTypeCodes.Add("EML");
            agentInfo.Options["Document_Export_Type"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test]
        public void Test_DocumentExport_NoDescriptionMatch()
        {
            // Two descriptions that differ from the inserted document's, so only the description
            // filter blocks it.
            ArrayList docNames = new ArrayList();
            docNames.Add("Some description");
            docNames.Add("Another description");
            agentInfo.Options["Document_Export_Description"] = new NGValue(docNames);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test]
        public void Test_DocumentExport_AllMatch()
        {
            // Uses the Init defaults unchanged. Category, type, practice and description all match
            // the RTF document, giving Pending.
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_DocumentExport_SupportsDocX()
        {
            // An empty description list. Test_DocumentExport_NoDescriptionsSpecified shows an
            // empty list turns that filter off instead of rejecting everything.
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // Inserts a document whose content type Collect reports as "DCX", queued under the
            // same RTF purpose.
            Guid documentID = DBHelpers.AddDcXDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            // Checks the content type node Collect wrote for the first document under any
            // documents element.
            Assert.AreEqual("DCX", iREM.GetNodeValue("//documents/document/contentType"));
        }

        [Test]
        public void Test_DocumentExport_NoCategorySpecified()
        {
            // An empty category list, and the test expects Pending. An empty filter list lets
            // every value through.
            ArrayList docTypeCodes = new ArrayList();
            agentInfo.Options["Document_Export_Category"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_DocumentExport_NoTypeSpecified()
        {
            // Same rule for types: with no types listed, the RTF document still goes to Pending.
            ArrayList docTypeCodes = new ArrayList();
            agentInfo.Options["Document_Export_Type"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_DocumentExport_NoPracticesSpecified()
        {
            // With no practices listed, the document is still collected, although Practice_Id
            // stays "0001".
            ArrayList practicesToSend = new ArrayList();
            agentInfo.Options["Practice_To_Send"] = new NGValue(practicesToSend);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_DocumentExport_NoDescriptionsSpecified()
        {
            // With no descriptions listed, the description filter passes the document.
            ArrayList documentDescriptions = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(documentDescriptions);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_DocumentExport_UnsupportedFileFormat()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);

            // Changes the stored format after the insert and before the entry is loaded, so
            // Collect reads 'PDF' for a document queued as ExportRTFDocument and filters it. The
            // using block disposes the client before Collect runs.
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // The document id goes in as a SmartParam instead of being pasted into the SQL
                // text.
                client.ExecuteNonQuery("UPDATE patient_documents SET file_format='PDF' WHERE document_id = @documentID",
                                       new SmartParam("@documentID", documentID));
            }

            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test]
        public void Test_ImageExport()
        {
            // Sets the same "UnitTests" category Init already set, so this test's filter does not
            // depend on Init's defaults.
            ArrayList docTypeCodes = new ArrayList();
            docTypeCodes.Add("UnitTests");
            agentInfo.Options["Document_Export_Category"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // Inserts a PDF document and queues it under ExportPDFDocument. It passes the category
            // and "IMG" type filters, giving Pending.
            Guid imageID = DBHelpers.AddPDFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, imageID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_ImageExport_WithoutCategories()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // The added false argument changes how the PDF document is inserted. With it, the same
            // default filters leave the entry at PendingFilter, so the document no longer matches
            // the configured category.
            Guid imageID = DBHelpers.AddPDFDocument(agentInfo, personID, encounterID, false);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, imageID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test, ExpectedException(typeof(System.ApplicationException))]
        public void Test_ImageExport_NoImage()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // The document id is a fresh random Guid with no row behind it. Collect must throw
            // ApplicationException, not filter the entry.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, Guid.NewGuid(), null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test, ExpectedException(typeof(ArgumentException))]
        public void Test_UnsupportedPurpose()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid imageID = DBHelpers.AddPDFDocument(agentInfo, personID, encounterID);

            // A real PDF document, but queued as ExportTemplateElement. Collect rejects the
            // purpose with ArgumentException before any filter result matters.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportTemplateElement, imageID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_ImageExport_NotInExportableCategory()
        {
            // Only "Medications" is allowed, which the PDF document inserted below doesn't carry,
            // so it ends at PendingFilter.
            ArrayList docTypeCodes = new ArrayList();
            docTypeCodes.Add("Medications");
            agentInfo.Options["Document_Export_Category"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid imageID = DBHelpers.AddPDFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, imageID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
        }

        [Test]
        public void Test_CollectCCD()
        {
            // Allows only the CCD type, and enables export of records changed by the interface
            // user.
            ArrayList docTypes = new ArrayList() { "CCD" };
            agentInfo.Options["Document_Export_Type"] = new NGValue(docTypes);
            agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngYes;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CollectCCD", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // CCD entries carry no document id (Guid.Empty). "Encounter" is the extra string
            // argument, where document tests pass null.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportCCD, Guid.Empty, "Encounter");
            // Collect reads the purpose and encounter timestamp from the tree, so both are set
            // before it runs. QueryCreateNode makes the encounter node if it is missing.
            iREM.SetNodeValue("header/purpose", Purpose.ExportCCD.ToString());
            EZNode encNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
            encNode.SetNodeValue("encTimestamp", "1/1/2007 10:00:00 AM");

            // Minimal XML the mocked gateway returns as the generated document.
            string document = @"<?xml version='1.0'?><ClinicalDocument />";
            IHieGatewayService proxy = MockRepository.GenerateMock<IHieGatewayService>();
            // Expects one GenerateHitspC32V25 call whose first argument is the patient id as a
            // string, with any second argument. The two out parameters are filled with the XML
            // above and an empty string, and the call returns true.
            proxy.Expect(delegate
                {
                    return proxy.GenerateHitspC32V25(Arg<string>.Is.Equal(personID.ToString()),
                        Arg<string>.Is.Anything, out Arg<string>.Out(document).Dummy, out Arg<string>.Out(string.Empty).Dummy);
                }).Return(true);

            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            // This constructor injects the mock gateway, so Collect calls it instead of a real
            // service.
            DocumentCollector collector = new DocumentCollector(agentInfo, proxy);
            collector.Collect(iREM, qEntry);

            // Fails the test if the expected gateway call, with this patient id, never happened.
            proxy.VerifyAllExpectations();

            // A non-empty id under documents/document shows Collect added a document node for the
            // generated CCD.
            Guid docId = iREM.GetNodeGuid("/iREM/encounters/encounter/documents/document/id");
            Assert.IsTrue(docId != Guid.Empty);
            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_Collect_LongitudinalCCD()
        {
            ArrayList docTypes = new ArrayList() { "CCD" };
            agentInfo.Options["Document_Export_Type"] = new NGValue(docTypes);
            agentInfo.Options["Export_Changed_By_Interface"] = Helpers.ngYes;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CollectLongitudinalCCD", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // Same setup as Test_CollectCCD, but with the longitudinal purpose and "Longitudinal"
            // as the extra argument. The gateway mock and checks are the same.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportLongitudinalCCD, Guid.Empty, "Longitudinal");
            iREM.SetNodeValue("header/purpose", Purpose.ExportLongitudinalCCD.ToString());
            EZNode encNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
            encNode.SetNodeValue("encTimestamp", "1/1/2007 10:00:00 AM");

            string document = @"<?xml version='1.0'?><ClinicalDocument />";
            IHieGatewayService proxy = MockRepository.GenerateMock<IHieGatewayService>();
            proxy.Expect(delegate
                {
                    return proxy.GenerateHitspC32V25(Arg<string>.Is.Equal(personID.ToString()),
                        Arg<string>.Is.Anything, out Arg<string>.Out(document).Dummy, out Arg<string>.Out(string.Empty).Dummy);
                }
            ).Return(true);

            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo, proxy);
            collector.Collect(iREM, qEntry);

            proxy.VerifyAllExpectations();

            Guid docId = iREM.GetNodeGuid("/iREM/encounters/encounter/documents/document/id");
            Assert.IsTrue(docId != Guid.Empty);
            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_Collect_Document_Does_Not_Convert_When_Convert_Document_Option_Off()
        {
            // An empty description list turns off the description filter, and
            // Document_Convert_Format is set to the no-conversion option value.
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);
            agentInfo.Options["Document_Convert_Format"] = OptionConstants.NG_No_Conversion_Value;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            // Passes null for the gateway and supplies both mock converters, so any conversion
            // call is recorded.
            DocumentCollector collector = new DocumentCollector(agentInfo, null, documentConverter, imageConverter);
            // The expected source is the document id plus ".doc", even though the content type
            // stays "RTF".
            var expectedContent = documentID + ".doc";
            collector.Collect(iREM, qEntry);

            // With conversion off, ConvertToFormat must not be called with any arguments.
            documentConverter.AssertWasNotCalled(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything));
            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual("RTF", iREM.GetNodeValue("//documents/document/contentType"));
            Assert.AreEqual(expectedContent, iREM.GetNodeValue("//documents/document/source"));
        }

        [Test]
        public void Test_Collect_Document_Converts_When_Convert_Document_Option_On()
        {
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);
            // Asks for RTF documents to be converted to PDF. The mock below stands in for the
            // conversion.
            agentInfo.Options["Document_Convert_Format"] = OptionConstants.NG_PDF_VALUE;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddRTFDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo, null, documentConverter, imageConverter);

            // "Fake PDF Text" is 13 ASCII bytes. Base64 encodes 13 bytes as 5 groups of 4
            // characters, giving 20 characters ending in "==", which is what the content node must
            // hold.
            var fakedPDFText = "Fake PDF Text";
            var fakedPDFContent = GetByteArrayForString(fakedPDFText);
            var expectedPDFContent = System.Convert.ToBase64String(fakedPDFContent);
            // Source becomes the document id plus ".pdf" once converted.
            var expectedContent = documentID + ".pdf";

            // Returns the fake bytes for any client, id and format, so the test controls what
            // Collect stores as content.
            documentConverter.Expect(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))
                             .Return(fakedPDFContent);

            collector.Collect(iREM, qEntry);
            documentConverter.AssertWasCalled(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per call. [0] is the first
            // call; index 1 is its Guid and index 2 its format.
            var actualId = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][1];
            var actualFormat = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][2];

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual(documentID, actualId);
            // Checks Collect asked for PDF, matching the Document_Convert_Format option.
            Assert.AreEqual(actualFormat, enumExportFileFormat.PDF);
            Assert.AreEqual("PDF", iREM.GetNodeValue("//documents/document/contentType"));
            // Content holds the converter's bytes as Base64, not the stored RTF.
            Assert.AreEqual(expectedPDFContent, iREM.GetNodeValue("//documents/document/content"));
            Assert.AreEqual(expectedContent, iREM.GetNodeValue("//documents/document/source"));
        }
        [Test]
        public void Test_Collect_Image_Converts_When_Convert_Image_Option_On()
        {
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);
            // Here the image option, not the document option, asks for PDF. The inserted item is
            // an image queued under ExportPDFDocument.
            agentInfo.Options["Image_Convert_Format"] = OptionConstants.NG_PDF_VALUE;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ImageCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddImage(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo, null, documentConverter, imageConverter);
            var expectedContent = documentID + ".pdf";
            var fakedPDFText = "Fake PDF Text";
            var fakedPDFContent = GetByteArrayForString(fakedPDFText);
            var expectedPDFContent = System.Convert.ToBase64String(fakedPDFContent);

            // ConvertToPDF takes a client, the image id and an EnvironmentInfo. Any values match,
            // and the fake bytes come back.
            imageConverter.Expect(d => d.ConvertToPDF(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<EnvironmentInfo>.Is.Anything))
                             .Return(fakedPDFContent);

            collector.Collect(iREM, qEntry);

            imageConverter.AssertWasCalled(d => d.ConvertToPDF(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<EnvironmentInfo>.Is.Anything));

            // Index 1 of the first recorded call is the Guid passed for the image, which must
            // equal the inserted image id.
            var actualId = imageConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToPDF(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<EnvironmentInfo>.Is.Anything))[0][1];

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual(documentID, actualId);
            Assert.AreEqual("PDF", iREM.GetNodeValue("//documents/document/contentType"));
            // Source ends in ".pdf" after conversion. This test doesn't check the content node.
            Assert.AreEqual(expectedContent, iREM.GetNodeValue("//documents/document/source"));
        }

        /// <summary>
        /// Encoding.ASCII maps each character to one byte and turns non-ASCII characters into '?'.
        /// </summary>
        private byte[] GetByteArrayForString(string theString)
        {
            return Encoding.ASCII.GetBytes(theString);
        }

        [Test]
        public void Test_ReportExport()
        {
            // Allows only the description that AddPDFReport gives its report, so it passes the
            // description filter.
            ArrayList docNames = new ArrayList();
            docNames.Add("UnitTests_PDF_Document");
            agentInfo.Options["Document_Export_Description"] = new NGValue(docNames);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddPDFReport(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFReport, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual("PDF", iREM.GetNodeValue("//documents/document/contentType"));
            // Checks that Collect copied the report's description into the tree.
            Assert.AreEqual("UnitTests_PDF_Document", iREM.GetNodeValue("//documents/document/description"));
        }

        [Test, ExpectedException(typeof(System.ApplicationException))]
        public void Test_ReportExport_NoReport()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // A random report id with no row behind it, so Collect must throw
            // ApplicationException.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFReport, Guid.NewGuid(), null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
        }

        [Test]
        public void Test_ImageExport_NoTypeMatch()
        {
            // Only "DOC" is allowed. The image inserted below is rejected by type and gets an
            // explanatory queue comment.
            ArrayList docTypeCodes = new ArrayList();
            docTypeCodes.Add("DOC");
            agentInfo.Options["Document_Export_Type"] = new NGValue(docTypeCodes);

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid imageID = DBHelpers.AddImage(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportPDFDocument, imageID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            Assert.IsTrue(qEntry.State == QueueEntryState.State.PendingFilter.ToString());
            // IndexOf returns -1 when the text is absent, so the check passes when the phrase
            // appears anywhere in Comments. The failure message includes the actual comments.
            Assert.That(qEntry.Comments.IndexOf("Image will not be exported because the image type") > -1,
                string.Format("The queue entry comments expected to have a message regarding the image not being exported but was: {0}", qEntry.Comments));
        }

        [Test]
        public void Test_Collect_Document_Converts_High_Edit_Document_To_PDF()
        {
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);
            // Same PDF conversion setup as the RTF test, but AddHEDDocument inserts the document.
            agentInfo.Options["Document_Convert_Format"] = OptionConstants.NG_PDF_VALUE;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddHEDDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo, null, documentConverter, imageConverter);

            var fakedPDFText = "Fake PDF Text";
            var fakedPDFContent = GetByteArrayForString(fakedPDFText);
            var expectedPDFContent = System.Convert.ToBase64String(fakedPDFContent);
            var expectedContent = documentID + ".pdf";

            documentConverter.Expect(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))
                             .Return(fakedPDFContent);

            // The converter must be called for this document with PDF as the target format.
            collector.Collect(iREM, qEntry);
            documentConverter.AssertWasCalled(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything));

            var actualId = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][1];
            var actualFormat = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][2];

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual(documentID, actualId);
            Assert.AreEqual(actualFormat, enumExportFileFormat.PDF);
            Assert.AreEqual("PDF", iREM.GetNodeValue("//documents/document/contentType"));
            Assert.AreEqual(expectedPDFContent, iREM.GetNodeValue("//documents/document/content"));
            Assert.AreEqual(expectedContent, iREM.GetNodeValue("//documents/document/source"));
        }

        [Test]
        public void Test_Collect_Document_Converts_High_Edit_Document_NoConversion()
        {
            ArrayList docgId = new ArrayList();
            agentInfo.Options["Document_Export_Description"] = new NGValue(docgId);
            // Conversion is off, yet the test expects ConvertToFormat to be called for this
            // document with RTF as the target. The content node still holds the converter's
            // output.
            agentInfo.Options["Document_Convert_Format"] = OptionConstants.NG_No_Conversion_Value;

            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "DocumentCollector", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid documentID = DBHelpers.AddHEDDocument(agentInfo, personID, encounterID);

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportRTFDocument, documentID, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            DocumentCollector collector = new DocumentCollector(agentInfo, null, documentConverter, imageConverter);

            var fakedPDFText = "Fake PDF Text";
            var fakedPDFContent = GetByteArrayForString(fakedPDFText);
            var expectedPDFContent = System.Convert.ToBase64String(fakedPDFContent);
            // Source ends in uppercase ".RTF" here, while the unconverted RTF test expects ".doc".
            var expectedContent = documentID + ".RTF";

            documentConverter.Expect(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))
                             .Return(fakedPDFContent);

            collector.Collect(iREM, qEntry);
            documentConverter.AssertWasCalled(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything));

            var actualId = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][1];
            var actualFormat = documentConverter.GetArgumentsForCallsMadeOn(d => d.ConvertToFormat(Arg<DatabaseClient>.Is.Anything, Arg<System.Guid>.Is.Anything, Arg<enumExportFileFormat>.Is.Anything))[0][2];

            Assert.IsTrue(qEntry.State == QueueEntryState.State.Pending.ToString());
            Assert.AreEqual(documentID, actualId);
            Assert.AreEqual(actualFormat, enumExportFileFormat.RTF);
            // The content type follows the requested RTF format, not the fake bytes the mock
            // returned.
            Assert.AreEqual("RTF", iREM.GetNodeValue("//documents/document/contentType"));
            Assert.AreEqual(expectedPDFContent, iREM.GetNodeValue("//documents/document/content"));
            Assert.AreEqual(expectedContent, iREM.GetNodeValue("//documents/document/source"));
        }

        [Test]
        public void Test_GetGalraNoShareDiscoveryServiceUrl()
        {
            // Stores the discovery service URL in the database, where the collector reads it
            // during Collect.
            DBHelpers.SetGalraNoShareDiscoveryServiceUrl("http://hostname/ShareGateway/SelfHostedDiscoveryService.svc");

            string message = string.Empty;
            // An external system id set before Collect runs.
            agentInfo.ExternalSystemID = "80210";
            // Keeps the last debug log line that starts with "HIE Gateway service URL", ignoring
            // case. Collect raises log events through this AgentInfo event.
            agentInfo.OnStatusChanged += delegate(AgentInfo.EventType eventType, QueueMsg logMsg, AgentInfo ai)
            {
                if (eventType == AgentInfo.EventType.Log && logMsg.level == LogLevel.DEBUG &&
                    logMsg.msg.StartsWith("HIE Gateway service URL", StringComparison.OrdinalIgnoreCase))
                {
                    message = logMsg.msg;

                }
            };



            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CollectCCD", false);
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            // Queued under the CDA document purpose with Guid.Empty and "Encounter", like the CCD
            // tests, but with no type option change and no gateway mock.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID,
                                                   Purpose.ExportCDADocument, Guid.Empty, "Encounter");
            iREM.SetNodeValue("header/purpose", Purpose.ExportCDADocument.ToString());
            EZNode encNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
            encNode.SetNodeValue("encTimestamp", "1/1/2007 10:00:00 AM");

            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry qEntry = qeCol[0];
            // Uses the single-argument constructor, so no gateway is injected. The test checks
            // only the logged URL, not the queue state.
            DocumentCollector collector = new DocumentCollector(agentInfo);
            collector.Collect(iREM, qEntry);

            // Contains checks that the URL stored at the start of the test shows up in the logged
            // message.
            Assert.IsTrue(message.Contains("http://hostname/ShareGateway/SelfHostedDiscoveryService.svc"));
        }
    }
}
