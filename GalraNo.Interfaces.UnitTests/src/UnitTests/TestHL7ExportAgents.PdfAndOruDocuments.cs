/*
 * NUnit tests drive the HL7 document export agent end to end. Each test loads the agent
 * configuration, overrides export options, inserts a patient, encounter, document and queue entry
 * through DBHelpers, loads that entry into the shared queueEntry field and calls RunAgent. The
 * assertions then read what the run leaves behind: the entry's State, the agent's success, failed
 * and holding-tank counters, the commitCalled flag and the text captured in messageSentList. The
 * first group checks MDM export with the RP or ED carrier and PDF conversion, and the second
 * checks ORU R01 export. Options must be set before the run, and queueEntry must be assigned
 * before RunAgent, because the checks read it afterwards.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Data;
using GalraNo.Core;



namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Document MDM Tests

        /// <summary>
        /// Exports two documents in turn through one agentInfo: an RTF document and then a DcX
        /// document. Both use the RP carrier with PDF conversion, only DOC in the export type list,
        /// and the current directory as the export path.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_RP_PDF()
        {
            // The setting is switched to "0" for this test. The returned previous value is kept in
            // origRTFBlob and written back in the finally block, so later tests see it unchanged
            // even when an assertion throws.
            string origRTFBlob = DBHelpers.SaveDocumentAsBlob("0");
            // Cleared after the change above, so a storage preference cached earlier is not reused
            // for this run.
            GalraNo.EMR.Data.DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                // Each test calls InitExistingAgent again and then overrides options on the
                // returned object.
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                // RP carrier: the message carries a reference pointer to an exported file rather
                // than the content itself, and RP_Document_Export_Path below sets where that file
                // goes.
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                agentInfo.Options["Document_Convert_Format"] = NGvalue_PDF;
                ArrayList docTypes = new ArrayList();
                docTypes.Add("DOC");
                // The list is wrapped in an NGValue so the option can hold several type codes;
                // this test gives only DOC.
                agentInfo.Options["Document_Export_Type"] = new NGValue(docTypes);
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

                // dx document
                Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02", false);
                Guid encIDDx = DBHelpers.AddEncounter(agentInfo, patID);
                Guid docIDDx = DBHelpers.AddRTFDocument(agentInfo, patID, encIDDx);
                // The queue entry ties the patient, encounter and document together under
                // Purpose.DOC, and its record ID is what the collection below loads.
                Guid queueEntryRecordIDDx = DBHelpers.AddQueueEntry(agentInfo, patID, encIDDx, Purpose.DOC, docIDDx);
                using (DatabaseClient dbDx = agentInfo.CreateDBClient())
                {
                    QueueEntryCollection queueEntriesDx = new QueueEntryCollection(agentInfo, queueEntryRecordIDDx);
                    // queueEntry must be set before RunAgent, because the assertions below read
                    // its State after the run.
                    if (queueEntriesDx.Count > 0)
                        queueEntry = queueEntriesDx[0];
                    // RunAgent processes the loaded entry, and its results are observed through
                    // queueEntry, agentInfo.AgentMetrics, commitCalled and messageSentList.
                    RunAgent();
                }
                // After a run, the entry's State holds the outcome as the string form of the enum,
                // hence ToString on the expected value.
                Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                Assert.IsTrue(commitCalled);

                // dcX document
                encIDDx = DBHelpers.AddEncounter(agentInfo, patID);
                // A new encounter is added for the DcX document while the patient is reused; the
                // ID variables are overwritten rather than redeclared.
                docIDDx = DBHelpers.AddDcXDocument(agentInfo, patID, encIDDx);
                queueEntryRecordIDDx = DBHelpers.AddQueueEntry(agentInfo, patID, encIDDx, Purpose.DOC, docIDDx);
                using (DatabaseClient dbDx = agentInfo.CreateDBClient())
                {
                    QueueEntryCollection queueEntriesDx = new QueueEntryCollection(agentInfo, queueEntryRecordIDDx);
                    if (queueEntriesDx.Count > 0)
                        queueEntry = queueEntriesDx[0];
                    RunAgent();
                }
                Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
                // Counters accumulate on the same agentInfo: 1 after the RTF run plus 1 for this
                // run gives 2, while HoldingTankCount stays 0.
                Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                Assert.IsTrue(commitCalled);
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(origRTFBlob);
            }
        }

        /// <summary>
        /// Same setup as the PDF test, but the queued item is an image under Purpose.IMAGE, the
        /// export type list holds IMG, and Image_Convert_Format also asks for PDF.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_RP_JPG_To_PDF()
        {
            string origRTFBlob = DBHelpers.SaveDocumentAsBlob("0");
            GalraNo.EMR.Data.DocumentDataFileHelper.ClearStoragePreferenceCache();
            try
            {
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
                agentInfo.Options["Document_Export_Carrier"] = NGValue_RP;
                agentInfo.Options["Document_Convert_Format"] = NGvalue_PDF;
                agentInfo.Options["Image_Convert_Format"] = NGvalue_PDF;
                ArrayList docTypes = new ArrayList();
                docTypes.Add("IMG");
                agentInfo.Options["Document_Export_Type"] = new NGValue(docTypes);
                agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

                // dx document
                Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02_RP_JPG_To_PDF", false);
                Guid encIDDx = DBHelpers.AddEncounter(agentInfo, patID);
                // The image is queued with Purpose.IMAGE rather than Purpose.DOC, matching the IMG
                // export type set above.
                Guid docIDDx = DBHelpers.AddImage(agentInfo, patID, encIDDx);
                Guid queueEntryRecordIDDx = DBHelpers.AddQueueEntry(agentInfo, patID, encIDDx, Purpose.IMAGE, docIDDx);
                using (DatabaseClient dbDx = agentInfo.CreateDBClient())
                {
                    QueueEntryCollection queueEntriesDx = new QueueEntryCollection(agentInfo, queueEntryRecordIDDx);
                    if (queueEntriesDx.Count > 0)
                        queueEntry = queueEntriesDx[0];
                    RunAgent();
                }
                Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
                Assert.IsTrue(commitCalled);

                // In the RP value the caret separates components. This substring therefore means
                // the pointer ends in .pdf, the application ID is empty, and the type and subtype
                // are AP and PDF, showing the image was sent as a PDF.
                Assert.That(messageSentList[0].IndexOf(".pdf^^AP^PDF"),Is.GreaterThan(-1));
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(origRTFBlob);
            }
        }

        /// <summary>
        /// Embeds a HED document with the ED carrier and PDF conversion, with document
        /// cross-referencing on, then checks which cross-reference rows were written. Unlike the RP
        /// tests, it does not change or restore the stored blob setting.
        /// </summary>
        [Test]
        public void Run_Document_MDMT02_RP_HED_To_PDF()
        {
            // Removes any patient already stored under this test's name before a new one is added.
            DBHelpers.RemovePatient("Run_Document_MDMT02_RP_HED_To_PDF");
            // dx document
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            // Use_Doc_Xref turns on the cross-reference rows checked at the end of the test.
            agentInfo.Options["Use_Doc_Xref"] = NGValue_Bool_True;
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            agentInfo.Options["Document_Convert_Format"] = NGvalue_PDF;
            agentInfo.Options["RP_Document_Export_Path"] = NGValue_Environment_CurrentDirectory;

            Guid patDocID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MDMT02_RP_HED_To_PDF", false);
            Guid encDocID = DBHelpers.AddEncounter(agentInfo, patDocID);
            Guid docID = DBHelpers.AddHEDDocument(agentInfo, patDocID, encDocID);
            Guid queueEntryRecordDocID = DBHelpers.AddQueueEntry(agentInfo, patDocID, encDocID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordDocID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            // verify a PDF was sent for this test
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            // With the ED carrier the content travels inside the message, so the MIME header text
            // is searched for in the first captured message.
            Assert.That(messageSentList[0].IndexOf("Content-Type: application/pdf"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);

            // for bug 49555, verify that there was no xref entry for the image or report (should only be a document)
            Assert.That(DBHelpers.GetIntIdFromDocXrefTable(docID.ToString(), "PATIENT_IMAGES") == 0, "There should not have been a record in intrf_doc_g_xref for the image type!");
            Assert.That(DBHelpers.GetIntIdFromDocXrefTable(docID.ToString(), "PATIENT_REPORTS") == 0, "There should not have been a record in intrf_doc_g_xref for the report type!");
            Assert.That(DBHelpers.GetIntIdFromDocXrefTable(docID.ToString(), "PATIENT_DOCUMENTS") > 0, "There should have been a record in intrf_doc_g_xref for the document type!");
        }

        #region OBXDocumentTests

        /// <summary>
        /// Sends an RTF document as an ORU R01 message by setting Document_Export_Message_Type to
        /// R01. The carrier option is left as InitExistingAgent loaded it.
        /// </summary>
        [Test]
        public void Run_Document_ORUR01()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            ArrayList msgTypes = new ArrayList();
            msgTypes.Add("R01");
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01", false);
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            Guid docID = DBHelpers.AddRTFDocument(agentInfo, patID, encID);
            Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // The document has no sign-off, and the expected segment text ends in P. The sign-off
            // and locked-encounter tests expect F in that same position.
            Assert.That(messageSentList[0].IndexOf("|Intrf_UnitTests_1234||||||||UnitTests|P"), Is.GreaterThan(-1));
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);
        }


        /// <summary>
        /// Same as Run_Document_ORUR01, except the document is signed off by a newly added provider
        /// before it is queued.
        /// </summary>
        [Test]
        public void Run_Document_ORUR01_Signoff()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            ArrayList msgTypes = new ArrayList();
            msgTypes.Add("R01");
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01_Signoff", false);
            Guid sigID = DBHelpers.AddProvider(agentInfo);
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            Guid docID = DBHelpers.AddRTFDocument(agentInfo, patID, encID);
            // Status "A" with the provider ID is set before the queue entry is added. It is the
            // only difference from the unsigned test and changes the expected trailing P to F.
            DBHelpers.SetSignOffStatus(docID, "A", sigID);
            Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.That(messageSentList[0].IndexOf("|Intrf_UnitTests_1234||||||||UnitTests|F"), Is.GreaterThan(-1));
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Instead of a sign-off, the encounter is created with the extra true argument and
        /// Export_Billable_Encounter is Yes. The expected text ends in F, as in the sign-off test.
        /// </summary>
        [Test]
        public void Run_Document_ORUR01_lockedEnc()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            ArrayList msgTypes = new ArrayList();
            msgTypes.Add("R01");
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
            // A plain string NGValue of Yes is used here rather than the shared NGValue_Yes field.
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("Yes");
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01_lockedEnc", false);
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID, true);
            Guid docID = DBHelpers.AddRTFDocument(agentInfo, patID, encID);
            Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.That(messageSentList[0].IndexOf("|Intrf_UnitTests_1234||||||||UnitTests|F"), Is.GreaterThan(-1));
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(commitCalled);
        }

		/// <summary>
		/// R01 message with the ED carrier for an RTF document; only the outcome, counters and
		/// commit are checked, not the message text.
		/// </summary>
		[Test]
		public void Run_Document_ORUR01_ED()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
			ArrayList msgTypes = new ArrayList();
			msgTypes.Add("R01");
			agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
			agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
			Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01_ED", false);
			Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
			Guid docID = DBHelpers.AddRTFDocument(agentInfo, patID, encID);
			Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

			using (DatabaseClient db = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
			Assert.IsTrue(commitCalled);
		}
		/// <summary>
		/// Word document stored with the WRD code; the embedded content must be labelled with the
		/// msword MIME type.
		/// </summary>
		[Test]
		public void Run_Document_ORUR01_ED_word()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
			ArrayList msgTypes = new ArrayList();
			msgTypes.Add("R01");
			agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
			agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
			Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01_ED_word", false);
			Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
			// The last argument is the document type code; the next test passes DOC instead.
			Guid docID = DBHelpers.AddWRDDocument(agentInfo, patID, encID, "WRD");
			Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

			using (DatabaseClient db = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.That(messageSentList[0].IndexOf("application/msword"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);
        }
        /// <summary>
        /// Same as the WRD test, but the Word document is stored with the DOC code. Both codes are
        /// expected to yield application/msword.
        /// </summary>
        [Test]
        public void Run_Document_ORUR01_ED_word_DOC()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            ArrayList msgTypes = new ArrayList();
            msgTypes.Add("R01");
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORUR01_ED_word_DOC", false);
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            Guid docID = DBHelpers.AddWRDDocument(agentInfo, patID, encID, "DOC");
            Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SUCCESS.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount);
            Assert.That(messageSentList[0].IndexOf("application/msword"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);
        }


        /// <summary>
        /// With an empty message type list, the run is expected to fail the entry: FAILED state, 0
        /// successes and 1 failure, with Skip_Message_On_Unhandled_Error set to Yes.
        /// </summary>
        [Test]
        public void Run_Document_NoMessageTypeSpecified()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
            ArrayList msgTypes = new ArrayList();
            // The list is created but nothing is added, so the option holds zero message types.
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(msgTypes);
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_NoMessageTypeSpecified", false);
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            Guid docID = DBHelpers.AddRTFDocument(agentInfo, patID, encID);
            Guid queueEntryRecordID = DBHelpers.AddQueueEntry(agentInfo, patID, encID, Purpose.DOC, docID);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryRecordID);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            // No holding-tank, commit or message text checks are made here; only the failed
            // outcome and the counters are checked.
            Assert.AreEqual(QueueEntryState.State.FAILED.ToString(), queueEntry.State);
            Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
        }

        #endregion OBXDocumentTests
        #endregion
    }
}
