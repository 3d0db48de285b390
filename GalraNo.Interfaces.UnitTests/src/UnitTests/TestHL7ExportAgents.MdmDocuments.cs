/*
 * Runs the HL7 document export agent end to end for MDM T02 messages, with one test per mix of
 * carrier, conversion format, document kind and category option. Each test loads the agent into
 * the shared agentInfo field and adjusts its Options. It then seeds a patient, an encounter, a
 * document or image and a queue entry through DBHelpers, and loads that entry into the shared
 * queueEntry field before calling RunAgent. Assertions read state kept by other parts of this
 * partial class: the entry's State, messageSentList (sent messages as strings, indexed in send
 * order), commitCalled and the agent's metrics. Tests that change stored settings put them back in
 * finally blocks.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.BusinessLogicLayer;
using NUnit.Framework;
using System;
using System.Collections;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider,
    IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Sends the same RTF document four times through one agent instance, changing
        /// Category_ID_Option between runs, and checks how the second TXA field changes each time.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02()
        {
            // Every test assigns agentInfo first, because the DBHelpers calls and RunAgent below
            // all work through this shared field.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, patientId, encounterId);
            // The queue entry points at the document just created; Purpose.DocumentAdd is what
            // marks it as a document export request.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntries;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The collection is built for the one entry id just queued, so at most that entry
                // is expected back.
                queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                // If the collection comes back empty, queueEntry keeps whatever value it already
                // had, and the State assertion below would then read that earlier entry.
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];

                // RunAgent takes no arguments; it works on the agentInfo and queueEntry fields set
                // just above, so they must be assigned before this call.
                RunAgent();
            }
           
            // State is compared as a string, so the enum value is turned into its name before the
            // comparison.
            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            // "TXA||UnitTests" means TXA-1 is empty and the second field starts with UnitTests;
            // this is the expected value under the agent's default category option.
            Assert.That(messageSentList[0].IndexOf("TXA||UnitTests"), Is.GreaterThan(-1));
            // One successful send and nothing moved to the holding tank is the expected result of
            // a clean export.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);

            // The option is changed on the same agentInfo, so the metrics and messageSentList keep
            // adding up across runs: after this run SuccessCount is 2 and the new message sits at
            // index 1.
            agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");
            // A fresh queue entry is needed for each run, because the entry from the previous run
            // has already been processed; the same documentId is reused.
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntriesWithCategoryID;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntriesWithCategoryID = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntriesWithCategoryID.Count > 0)
                    queueEntry = queueEntriesWithCategoryID[0];

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            // With "External Category ID", the second TXA field is expected to hold 123 instead of
            // the default text.
            Assert.That(messageSentList[1].IndexOf("TXA||123"), Is.GreaterThan(-1));
            // The count only rises by one per run (1, 2, 3, 4), which confirms that each run
            // exported exactly the one new entry.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);

            // "Category GUID" switches the second TXA field to a GUID string; the third message is
            // at index 2.
            agentInfo.Options["Category_ID_Option"] = new NGValue("Category GUID");
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntriesWithCategoryGUID;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntriesWithCategoryGUID = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntriesWithCategoryGUID.Count > 0)
                    queueEntry = queueEntriesWithCategoryGUID[0];

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            Assert.That(messageSentList[2].IndexOf("TXA||f9b751d9-c74c-45bb-8ab4-7223501cdcc8"), Is.GreaterThan(-1));
            Assert.AreEqual(3, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);

            // "Ignore" is expected to leave the second TXA field empty, which gives the three
            // back-to-back separators checked below.
            agentInfo.Options["Category_ID_Option"] = new NGValue("Ignore");
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntriesForIgnoreCategoryID;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntriesForIgnoreCategoryID = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntriesForIgnoreCategoryID.Count > 0)
                    queueEntry = queueEntriesForIgnoreCategoryID[0];

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            // "TXA|||" only matches when both TXA-1 and TXA-2 are empty.
            Assert.That(messageSentList[3].IndexOf("TXA|||"), Is.GreaterThan(-1));
            Assert.AreEqual(4, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            // commitCalled is checked once, after all four runs, and is not cleared between them
            // in this test.
            Assert.IsTrue(commitCalled);
        }


        /// <summary>
        /// Same single-document flow as the first run of the previous test, but sent with the ED
        /// carrier; only the outcome is checked, not the message text.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_ED()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            // Setting the carrier before any data is seeded keeps the whole run on the ED option.
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02_ED", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, patientId, encounterId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntries;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            
            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);
        }
        /// <summary>
        /// Exports a Word document with the ED carrier while a payer filter is set, and checks the
        /// MIME type placed in the message.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_ED_WRD()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            // Payer_To_Send takes an ArrayList wrapped in NGValue; here it holds one payer
            // identifier string.
            ArrayList payers = new ArrayList();
            payers.Add("3D9B8205-22F3-477C-96C7-B27B9C28B0C9");
            agentInfo.Options["Payer_To_Send"] = new NGValue(payers);
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02_ED_WRD", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The last argument sets the stored document type; this test seeds "WRD".
            Guid documentId = DBHelpers.AddWRDDocument(agentInfo, patientId, encounterId, "WRD");
            // Insurance is added for the same patient and encounter, so payer data exists
            // alongside the payer option set above.
            Guid insuranceId = DBHelpers.AddInsurance(agentInfo, patientId, encounterId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntries;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            // With ED, a Word document is expected to be labelled with the application/msword MIME
            // type in the sent message.
            Assert.That(messageSentList[0].IndexOf("application/msword"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Exports under ED with PDF conversion twice on one agent: first an RTF document, then a
        /// DcX document on a new encounter.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_ED_PDF()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            // The PDF conversion option applies to both exports in this test, because neither run
            // changes it.
            agentInfo.Options["Document_Convert_Format"] = NGvalue_PDF;
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02_ED_PDF", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, patientId, encounterId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntries;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);

            // The second export reuses agentInfo and the patient, so SuccessCount is expected to
            // reach 2 rather than reset to 1.
            encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // A new encounter holds the DcX document, so the two exports do not share an
            // encounter.
            documentId = DBHelpers.AddDcXDocument(agentInfo, patientId, encounterId);
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
            QueueEntryCollection queueEntries1;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                queueEntries1 = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries1.Count > 0)
                    queueEntry = queueEntries1[0];


                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);
        }


        /// <summary>
        /// Exports a JPEG image with the RP carrier, with the category filter emptied for the run
        /// and restored afterwards.
        /// </summary>
        [Test]
        public void Run_Image_MDMT02_RP()
        {
            // The value returned here is passed back to the same method in the outer finally, so
            // the blob setting is put back even if an assertion throws.
            string imageData = DBHelpers.SaveDocumentAsBlob("0");
            // The storage preference cache is cleared after the blob setting changes, so later
            // reads do not use a preference cached before the change.
            DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                // RP exports write to the current working directory of the test process.
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;
                // The current category option is saved so the inner finally can restore it on the
                // same agentInfo.
                NGValue saveEMRDocumentExportCategories =
                    agentInfo.Options["Document_Export_Category"];
                //For this Test need to bypass the category option.
                try
                {
                    ArrayList categories = new ArrayList();
                    // An empty list replaces the configured categories for the length of this
                    // test.
                    agentInfo.Options["Document_Export_Category"] = new NGValue(categories);

                    Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02", false);
                    Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
                    Guid imageId = DBHelpers.AddJpegImage(agentInfo, patientId, encounterId);
                    // Images are queued with Purpose.ImageAdd and the image id, not with a
                    // document purpose.
                    Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImageAdd, imageId, null);
                    ArrayList types = new ArrayList();
                    // The export type list holds only IMG, which matches the image being queued.
                    types.Add("IMG");
                    agentInfo.Options["Document_Export_Type"] = new NGValue(types);
                    QueueEntryCollection queueEntries;
                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];

                        RunAgent();
                    }

                    Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
                    Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                    Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                    Assert.IsTrue(commitCalled);
                }
                finally
                {
                    // Restored before the outer finally runs, so the option is back in place
                    // whether or not the asserts passed.
                    agentInfo.Options["Document_Export_Category"] = saveEMRDocumentExportCategories;
                }
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(imageData);
            }
        }

        /// <summary>
        /// Exports an RTF document with the RP carrier and DOC in the export type list, then checks
        /// the reference data in the message.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_RP()
        {
            // Same save-and-restore of the blob setting as in the image test; the returned value
            // comes back in the finally below.
            string imageData = DBHelpers.SaveDocumentAsBlob("0");
            DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                ArrayList types = new ArrayList();
                types.Add("DOC");
                agentInfo.Options["Document_Export_Type"] = new NGValue(types);
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

                Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02", false);
                Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
                Guid documentId = DBHelpers.AddRTFDocument(agentInfo, patientId, encounterId);
                Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
                QueueEntryCollection queueEntries;
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntries.Count > 0)
                        queueEntry = queueEntries[0];
                    RunAgent();
                }

                Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                // The message is expected to carry the RTF subtype followed by six empty fields
                // and P.
                Assert.That(messageSentList[0].IndexOf("^RTF||||||P"), Is.GreaterThan(-1));
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                Assert.IsTrue(commitCalled);
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(imageData);
            }
        }
        /// <summary>
        /// Exports a Word document seeded with type "WRD" under the RP carrier, while the export
        /// type list still holds only DOC.
        /// </summary>
        [Test]
        public void Run_Word_Document_MDMT02_RP()
        {
            string imageData = DBHelpers.SaveDocumentAsBlob("0");
            DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                ArrayList types = new ArrayList();
                types.Add("DOC");
                agentInfo.Options["Document_Export_Type"] = new NGValue(types);
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

                Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Word_Document_MDMT02_RP", false);
                Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
                // The "WRD" type given here is the value the assertion below expects to find after
                // AP.
                Guid documentId = DBHelpers.AddWRDDocument(agentInfo, patientId, encounterId, "WRD");
                Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
                QueueEntryCollection queueEntries;
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntries.Count > 0)
                        queueEntry = queueEntries[0];
                    RunAgent();
                }
                Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                // "AP^WRD" ties the stored document type to the pair of components written into
                // the RP reference.
                Assert.That(messageSentList[0].IndexOf("AP^WRD"), Is.GreaterThan(-1));
                Assert.IsTrue(commitCalled);
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(imageData);
            }
        }
        /// <summary>
        /// Same RP export as the previous test, except that the Word document is stored with type
        /// "DOC".
        /// </summary>
        [Test]

        public void Run_Word_Document_MDMT02_RP_DOC_Type()
        {
            string imageData = DBHelpers.SaveDocumentAsBlob("0");
            DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                ArrayList types = new ArrayList();
                types.Add("DOC");
                agentInfo.Options["Document_Export_Type"] = new NGValue(types);
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

                Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Word_Document_MDMT02_RP_DOC_Type", false);
                Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
                // Seeding "DOC" is the only change from the previous test, so any change in the
                // output comes from this value.
                Guid documentId = DBHelpers.AddWRDDocument(agentInfo, patientId, encounterId, "DOC");
                Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.DocumentAdd, documentId, null);
                QueueEntryCollection queueEntries;
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntries.Count > 0)
                        queueEntry = queueEntries[0];
                    RunAgent();
                }
                Assert.AreEqual(QueueEntryState.State.STATE_QUEUE.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);

                // The stored document type is expected to appear as "AP^DOC", which mirrors the
                // "AP^WRD" check in the previous test.
                Assert.That(messageSentList[0].IndexOf("AP^DOC"), Is.GreaterThan(-1)); 
                
                Assert.IsTrue(commitCalled);
            }
            finally
            {
                // The original blob setting is restored even if any assertion above fails.
                DBHelpers.SaveDocumentAsBlob(imageData);
            }
        }
    }
}
