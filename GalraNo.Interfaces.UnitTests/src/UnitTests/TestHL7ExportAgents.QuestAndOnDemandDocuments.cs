/*
 * Runs HL7 export agents end to end against seeded data, covering Quest lab order export,
 * demographic file export and on-demand document export over file and TCP/IP. Each test loads a
 * preconfigured agent into the shared agentInfo field and overrides its options. It then creates a
 * patient, plus an encounter, lab order or RTF document, through DBHelpers, and adds a queue entry
 * whose purpose and object id point at that data. That entry is loaded into the shared queueEntry
 * field before the agent runs. Assertions check the run's success count and, in most tests, that
 * the same queueEntry object reached the Processed state. File-based tests delete their output
 * files after the assertions.
 */
#region Namespaces

using System;
using System.Collections;
using System.IO;
using System.Text;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Organization;
using GalraNo.Core.Properties;
using GalraNo.Core.Utility;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Hie.ScheduledMessageService.Client;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.IREMUpgrade;
using GalraNo.Interfaces.Ngit;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using QMIUpgradeServiceReference;
using QMIUpgradeServiceReference.DataClasses;
using QueueEntryState = GalraNo.Interfaces.Common.QueueEntryState;
using UnitTestHelpers = GalraNo.Interfaces.UnitTest.Helpers;
using UnitTestDBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;
using GalraNo.Interfaces.RosettaMgr;
using DiagnosticQualifier = GalraNo.Interfaces.DataModel.DiagnosticQualifier;
using GalraNo.EMR.Controls.Controls;
using GalraNo.FileExchangeService.FileTransferClient.Client;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : 
        Interfaces.UnitTests.TestHL7ImportExportAgentsBase,
        Interfaces.TransportLayer.ITransportProvider, Interfaces.BusinessLogicLayer.IQueueEntryNotifier, Interfaces.BusinessLogicLayer.IBusinessLogicLayer
    {
        /// <summary>
        /// Sets the DTL name and PCF file on shared fields before loading the Quest lab export
        /// agent, then expects exactly one successful export of a queued lab order.
        /// </summary>
        [Test()]
        public void Run_QuestOrderExport()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            // Loads the stored agent definition; every option assigned below replaces the stored
            // value for this run only.
            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_QUEST_LAB_EXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_QuestDiag;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            // Only this order export test sets Practice_Options; the web service variant leaves it
            // at the stored value.
            agentInfo.Options["Practice_Options"] = NGValue_MappedValue;

            // Three location ids are sent as strings: two looked up by name plus the helper's
            // default location.
            var locationList = new ArrayList
                {
                    DBHelpers.GetLocationID("Interfaces UnitTests").ToString(),
                    DBHelpers.GetLocationID("Watertown Specialist Office").ToString(),
                    DBHelpers.LocationId.ToString()
                };

            // Provider and location filters are list-valued, so each is wrapped as an ArrayList
            // inside an NGValue, even for the single provider.
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList { DBHelpers.ProviderId.ToString() });
            agentInfo.Options["Location_To_Send"] = new NGValue(locationList); 

            Guid ptID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_QuestOrderExport", false);
            Guid encId = DBHelpers.AddEncounter(agentInfo, ptID);

            // The as cast yields null if ActivePerson is not a DataModel Person, and the next step
            // would then throw a NullReferenceException.
            var person = agentInfo.ActivePerson as GalraNo.Interfaces.DataModel.Person;

            // Reloads the encounter just created, taking the patient's first chart, so the lab
            // order can be attached to a full Encounter object.
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], encId);
            Encounter encounter = encounterCollection[0];

            //First call DBHelpers.AddLabOrder
            Guid orderId = DBHelpers.AddLabOrder(agentInfo, ptID, encounter, false);

            //Call AddQueueEntry with purpose and orderId.
            Guid qeId = DBHelpers.AddQueueEntry(agentInfo, ptID, encId, Common.Purpose.LaboratoryResultsEntry, orderId);  
            // An empty queue entry id skips the run and forces SuccessCount to 0, so the final
            // assertion fails instead of running the agent on nothing.
            if (qeId == Guid.Empty)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;                
            }
            else
            {
                //call RunAgent.
                DatabaseClient db = agentInfo.CreateDBClient();
                // The finally block disposes the database client even when RunAgent throws, and
                // the exception still fails the test.
                try
                {
                    QueueEntryCollection qec = new QueueEntryCollection(agentInfo, qeId);                    
                    // If no entry was loaded, queueEntry keeps whatever value it already held when
                    // RunAgent is called.
                    if (qec.Count > 0)
                    {
                        queueEntry = qec[0];
                    }
                    RunAgent();
                }
                finally
                {
                    if (db != null)
                    {
                        db.Dispose();
                    }
                }
            }
            // Expects exactly one success: the single queued lab order.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }

        /// <summary>
        /// Follows the same steps as Run_QuestOrderExport, but loads the web service export agent
        /// and does not override Practice_Options.
        /// </summary>
        [Test()]
        public void Run_QuestWebServiceOrderExport()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_QUEST_WEB_SERVICE_EXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_QuestDiag;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;

            var locationList = new ArrayList
                {
                    DBHelpers.GetLocationID("Interfaces UnitTests").ToString(),
                    DBHelpers.GetLocationID("Watertown Specialist Office").ToString(),
                    DBHelpers.LocationId.ToString()
                };

            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList { DBHelpers.ProviderId.ToString() });
            agentInfo.Options["Location_To_Send"] = new NGValue(locationList);

            Guid ptID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_QuestWebServiceOrderExport", false);
            Guid encId = DBHelpers.AddEncounter(agentInfo, ptID);

            var person = agentInfo.ActivePerson as GalraNo.Interfaces.DataModel.Person;

            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], encId);
            Encounter encounter = encounterCollection[0];

            //First call DBHelpers.AddLabOrder
            Guid orderId = DBHelpers.AddLabOrder(agentInfo, ptID, encounter, false);

            //Call AddQueueEntry with purpose and orderId.
            Guid qeId = DBHelpers.AddQueueEntry(agentInfo, ptID, encId, Common.Purpose.LaboratoryResultsEntry, orderId);
            // As in the file-based order test, a failed queue insert zeroes the success count so
            // the assertion below reports it.
            if (qeId == Guid.Empty)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                //call RunAgent.
                DatabaseClient db = agentInfo.CreateDBClient();
                try
                {
                    QueueEntryCollection qec = new QueueEntryCollection(agentInfo, qeId);
                    if (qec.Count > 0)
                    {
                        queueEntry = qec[0];
                    }
                    RunAgent();
                }
                finally
                {
                    if (db != null)
                    {
                        db.Dispose();
                    }
                }
            }
            // One success is expected for the one queued order.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }

        

        /// <summary>
        /// When a transaction occurs in GalraNo that matches the user-specified transaction, the Interfaces Agent will export a message to a
        /// user-specified file location. If the messages export succeeded, the Interfaces agent will update the Connectivity Status.
        /// </summary>
        [Test()]
        public void Run_FileExport()
        {
            //NOTE : no DTL in this export scenario
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            // Exporting both updates and new patients to be consistent w/ TCPIP Export test
            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            // Both the new-patient and updated-patient export flags are on, although only a
            // DemographicNew entry is queued below.
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            //To export ADT Message from GalraNo, connect to other system via File and write data to file. 
            //NOTE : output dir. must be created in advance.
            string outPutDirectory =  Path.GetTempPath() + @"Unittest\output";
            // Path.GetTempPath ends with a directory separator, so plain concatenation gives a
            // path under the temp folder.
            agentInfo.Options["Output"] = new NGValue(outPutDirectory);
            agentInfo.Options["Data_File_Prefix"] = NGValue_UnitTest;
            agentInfo.Options["Data_File_Extension"] = NGValue_txt;
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = NGValue_Bool_True;
            agentInfo.Options["Last_Exp_File_Num"] = NGValue_Int_0;
            // Joins the output directory and the data file prefix with no separator between them,
            // for comparison with the full paths that Directory.GetFiles returns.
            string filePrefix = agentInfo.Options["Output"].GetString() + agentInfo.Options["Data_File_Prefix"].GetString();
            if (Directory.Exists(outPutDirectory))
            {
                foreach (string filename in Directory.GetFiles(agentInfo.Options["Output"].GetString()))
                {
                    // string.Compare with ignoreCase true compares only the first
                    // filePrefix.Length characters, so a match means the path starts with
                    // filePrefix in any letter case.
                    if (string.Compare(filename, 0, filePrefix, 0, filePrefix.Length, true) == 0)
                    {
                        File.Delete(filename);
                    }
                }
            }
            // Only this test calls SetupIntrfPractice before adding data.
            DBHelpers.SetupIntrfPractice(agentInfo);

            Guid ptId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);

            // Guid.Empty for both the encounter and the linked object: a new-demographics entry
            // refers only to the patient.
            Guid aQueueId = DBHelpers.AddQueueEntry(agentInfo, ptId, Guid.Empty, Purpose.DemographicNew, Guid.Empty);

            DatabaseClient db = agentInfo.CreateDBClient();
            try
            {
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, aQueueId);

                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                // Uses the file export runner instead of RunAgent; no DTL or PCF file is set for
                // this scenario.
                RunFileExportAgent();
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            // The state is read from the same queueEntry object passed into the run, so the run is
            // expected to update that object.
            Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // Last_Exp_File_Num starts at 0, so a value above 0 shows the agent advanced the file
            // counter in its options.
            Assert.IsTrue(agentInfo.Options["Last_Exp_File_Num"].GetInt32Safe() > 0);

            if (Directory.Exists(outPutDirectory))
            {
                // Removes the output files after the assertions, matching on the prefix plus a
                // wildcard; the files are left on disk if an assertion above fails.
                foreach (string filename in Directory.GetFiles(outPutDirectory, agentInfo.Options["Data_File_Prefix"].GetString() + "*"))
                {
                    File.Delete(filename);
                }
            }
        }
		
		#region Document Export Agent Test

        /// <summary>
        /// Exports one RTF document queued as a create/update and checks the first outgoing message
        /// for a field sequence that ends in P.
        /// </summary>
        [Test()]
        public void Run_OnDemandDocumentFileExportInsertUpdate()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_ONDEMANDDOCUMENTFILEEXPORT);

            string outPutDirectory = Path.GetTempPath() + @"Unittest\output";

            // The message type option is list-valued, so the single R01 type is passed as an
            // ArrayList.
            ArrayList messageTypeList = new ArrayList {"R01"};
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypeList);
            agentInfo.Options["Output"] = new NGValue(outPutDirectory);
            // The file prefix "Document" is the same one the cleanup search pattern below relies
            // on.
            agentInfo.Options["Data_File_Prefix"] = new NGValue("Document");
            agentInfo.Options["Data_File_Extension"] = NGValue_txt;
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = NGValue_Bool_True;
            agentInfo.Options["Last_Exp_File_Num"] = NGValue_Int_0;
            // The conversion format, carrier and RP path options are set identically in all four
            // document tests; only the queue purpose and the transport differ.
            agentInfo.Options["Document_Convert_Format"] = NGValue_NoConversion;
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            agentInfo.Options["Document_Export_RP_Path_Option"] = NGValue_Bool_False;
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Helpers_externalSystemName;

            Guid ptId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "OnDemandDocumentFileExportInsertUpdate", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, ptId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, ptId, encounterId);
            // The document id is the queue entry's linked object, so the agent exports this
            // document.
            Guid aQueueId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.CreateUpdateDocument, documentId);
            QueueEntryCollection qec;

            DatabaseClient db = agentInfo.CreateDBClient();
            try
            {
                qec = new QueueEntryCollection(agentInfo, aQueueId);

                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // IndexOf returns -1 when the text is absent, so greater than -1 means the sequence
            // appears anywhere in the first captured message; indexing an empty messageSentList
            // throws and fails the test.
            Assert.That(messageSentList[0].IndexOf("||||||||Intrf_UnitTests_1234||||||||UnitTests|P"), Is.GreaterThan(-1));

            if (Directory.Exists(outPutDirectory))
            {
                // The wildcard pattern removes every file starting with Document in the shared
                // output directory, including files left by the other document tests.
                foreach (string filename in Directory.GetFiles(outPutDirectory, "Document*"))
                {
                    File.Delete(filename);
                }
            }
        }

        /// <summary>
        /// Uses the same setup as the insert/update test but queues the document with the
        /// PhysicianOrderSign purpose, and expects the same field sequence ending in F instead of
        /// P.
        /// </summary>
        [Test()]
        public void Run_OnDemandDocumentFileExportPAQSignOff()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_ONDEMANDDOCUMENTFILEEXPORT);

            string outPutDirectory = Path.GetTempPath() + @"Unittest\output";

            ArrayList messageTypeList = new ArrayList { "R01" };
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypeList);
            agentInfo.Options["Output"] = new NGValue(outPutDirectory);
            agentInfo.Options["Data_File_Prefix"] = new NGValue("Document");
            agentInfo.Options["Data_File_Extension"] = NGValue_txt;
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = NGValue_Bool_True;
            agentInfo.Options["Last_Exp_File_Num"] = NGValue_Int_0;
            agentInfo.Options["Document_Convert_Format"] = NGValue_NoConversion;
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            agentInfo.Options["Document_Export_RP_Path_Option"] = NGValue_Bool_False;
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Helpers_externalSystemName;

            Guid ptId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "OnDemandDocumentExportOnPAQSignOff", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, ptId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, ptId, encounterId);
            // Only the purpose differs from the insert/update test, and the message assertion
            // below depends on it.
            Guid aQueueId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.PhysicianOrderSign, documentId);
            QueueEntryCollection qec;

            DatabaseClient db = agentInfo.CreateDBClient();
            try
            {
                qec = new QueueEntryCollection(agentInfo, aQueueId);

                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // Same substring check as the insert/update test except for the final letter, which
            // ties the output to the sign-off purpose.
            Assert.That(messageSentList[0].IndexOf("||||||||Intrf_UnitTests_1234||||||||UnitTests|F"), Is.GreaterThan(-1));

            if (Directory.Exists(outPutDirectory))
            {
                foreach (string filename in Directory.GetFiles(outPutDirectory, "Document*"))
                {
                    File.Delete(filename);
                }
            }
        }

        /// <summary>
        /// Queues the document for on-demand export and checks only the queue state and the success
        /// count, not the message content.
        /// </summary>
        [Test()]
        public void Run_OnDemandDocumentFileExport()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_ONDEMANDDOCUMENTFILEEXPORT);

            string outPutDirectory = Path.GetTempPath() + @"Unittest\output";

            ArrayList messageTypeList = new ArrayList { "R01" };
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypeList);
            agentInfo.Options["Output"] = new NGValue(outPutDirectory);
            agentInfo.Options["Data_File_Prefix"] = new NGValue("Document");
            agentInfo.Options["Data_File_Extension"] = NGValue_txt;
            agentInfo.Options["Use_CR_LF_AS_SEG_Delimiter"] = NGValue_Bool_True;
            agentInfo.Options["Last_Exp_File_Num"] = NGValue_Int_0;
            agentInfo.Options["Document_Convert_Format"] = NGValue_NoConversion;
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            agentInfo.Options["Document_Export_RP_Path_Option"] = NGValue_Bool_False;
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Helpers_externalSystemName;

            Guid ptId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "OnDemandDocumentFileExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, ptId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, ptId, encounterId);
            // The DocumentManagementExportOnDemand purpose marks a user-requested export rather
            // than an export triggered by an edit or sign-off.
            Guid aQueueId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.DocumentManagementExportOnDemand, documentId);
            QueueEntryCollection qec;

            DatabaseClient db = agentInfo.CreateDBClient();
            try
            {
                qec = new QueueEntryCollection(agentInfo, aQueueId);

                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
            // Exactly one success is expected, for the single queued document.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            if (Directory.Exists(outPutDirectory))
            {
                foreach (string filename in Directory.GetFiles(outPutDirectory, "Document*"))
                {
                    File.Delete(filename);
                }
            }
        }

        /// <summary>
        /// Sends the same on-demand document over TCP/IP instead of to a file, so no output
        /// directory or file options are set and there is nothing to clean up afterwards.
        /// </summary>
        [Test()]
        public void Run_OnDemandDocumentTCPIPExport()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_ONDEMANDDOCUMENTTCPIPEXPORT);

            ArrayList messageTypeList = new ArrayList { "R01" };
            agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypeList);
            // The server address and port options take the place of the Output and Data_File
            // options used by the file-based tests.
            agentInfo.Options["Server_Address"] = NGValue_localhost;
            agentInfo.Options["TCP_Port"] = NGValue_5000;
            agentInfo.Options["Document_Convert_Format"] = NGValue_NoConversion;
            agentInfo.Options["Document_Export_Carrier"] = NGValue_ED;
            agentInfo.Options["Document_Export_RP_Path_Option"] = NGValue_Bool_False;
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Helpers_externalSystemName;


            Guid ptId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "OnDemandDocumentTCPIPExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, ptId);
            Guid documentId = DBHelpers.AddRTFDocument(agentInfo, ptId, encounterId);
            // Same on-demand purpose and document as the file variant, so the two runs differ only
            // in their transport options.
            Guid aQueueId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.DocumentManagementExportOnDemand, documentId);
            QueueEntryCollection qec;

            DatabaseClient db = agentInfo.CreateDBClient();
            try
            {
                qec = new QueueEntryCollection(agentInfo, aQueueId);

                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }
            finally
            {
                if (db != null)
                {
                    db.Dispose();
                }
            }

            // Success is judged only by the queue entry reaching Processed and one counted
            // success; no sent message content is checked here.
            Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }
        #endregion
    }
}
