/*
 * Tests for the HL7 export agents covering vital signs, medication files (standard and QS1), ADT
 * Z01 messages with custom Z-segments, and DFT P03 billing. Each test loads a configured agent
 * into the shared agentInfo field, sets its options, seeds patient, encounter and clinical rows
 * through DBHelpers, and queues them with AddQueueEntry. It then loads the queued row into the
 * shared queueEntry field and calls RunAgent. Afterwards it asserts that the entry reached DONE,
 * checks the agent's success count and, where set, commitCalled or the text recorded in
 * messageSentList. Metrics accumulate on one agentInfo within a test, so tests with several runs
 * expect a count equal to the number of runs.
 */
using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Web.Services;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Test Methods
        
        /// <summary>
        /// Runs three vital-sign exports in sequence on one patient and encounter: two valid
        /// records and one built from bad information.
        /// </summary>
        [Test]
        public void Run_VitalSign()
        {
            // Each test starts by reloading the agent by name, so option changes made in an
            // earlier test do not carry into this one.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_VITALSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            // The patient's first name is the test name, so rows left in the database can be
            // traced to the test that created them.
            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_VitalSign");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            Guid temporalPoint1 = DBHelpers.AddVitalSign(agentInfo, pid, eid);
            // The queue entry ties the vital sign to its patient and encounter, and its Purpose is
            // VitalSigns.
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                        Purpose.VitalSigns, temporalPoint1);

            QueueEntryCollection qCollection1;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // Loads only the entry just queued, by its id, rather than everything pending for
                // the agent.
                qCollection1 = new QueueEntryCollection(agentInfo, queueID1);
                // If the collection is empty, queueEntry keeps whatever it held before, and the
                // assertion below reads that entry instead.
                if (qCollection1.Count > 0)
                    queueEntry = qCollection1[0];
                // RunAgent runs inside the using block, so the client stays open for the export
                // and is disposed right after it.
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);

            // The second record reuses the same patient and encounter. Only the temporal point and
            // queue id change.
            temporalPoint1 = DBHelpers.AddVitalSign2(agentInfo, pid, eid);
            queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                        Purpose.VitalSigns, temporalPoint1);

            QueueEntryCollection qCollection2;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection2 = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection2.Count > 0)
                    queueEntry = qCollection2[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);

            // The third record is built from a date-like string and an empty string. The test
            // still expects DONE, so this input must export without failing the entry.
            temporalPoint1 = DBHelpers.AddVitalSignBadInformation(agentInfo, pid, eid, "20070609", "");
            queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                        Purpose.VitalSigns, temporalPoint1);

            QueueEntryCollection qCollection3;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection3 = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection3.Count > 0)
                    queueEntry = qCollection3[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
            // The count accumulates over the three runs on the same agentInfo: one per entry that
            // reaches DONE, so 1 + 1 + 1 = 3.
            Assert.AreEqual(3, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        [Test]
        public void Run_MedFileExport()
        {
            // The agent is loaded by a literal name here, not by a shared constant.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_MedicationExport");
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            // Payer_To_Send takes a list of payer id strings wrapped in an NGValue. Here the list
            // holds a single id.
            ArrayList payers = new ArrayList();
            payers.Add("3D9B8205-22F3-477C-96C7-B27B9C28B0C9");
            agentInfo.Options["Payer_To_Send"] = new NGValue(payers);

            // The interface practice is set up before any patient data is added.
            DBHelpers.SetupIntrfPractice(agentInfo);


            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MedFileExport");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            // An insurance row is added for the encounter, alongside the Payer_To_Send option
            // above.
            DBHelpers.AddInsurance(agentInfo, pid, eid);
            Guid temporalPoint1 = DBHelpers.AddMedication(agentInfo, Helpers.LastName, pid, eid);
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid, 
                Purpose.Medications, temporalPoint1);

            QueueEntryCollection qCollection1;
            using(DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection1 = new QueueEntryCollection(agentInfo, queueID1);
                if(qCollection1.Count > 0)
                    queueEntry = qCollection1[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);

            // AddMedication2 adds a second medication to the same patient and encounter for the
            // second run.
            temporalPoint1 = DBHelpers.AddMedication2(agentInfo, Helpers.LastName, pid, eid);
            queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                Purpose.Medications, temporalPoint1);


            // The option is set after the second entry is queued but before its run, so only the
            // second export sees it. The first export ran with whatever value the agent was loaded
            // with.
            agentInfo.Options["SEND_MEDICATION_NAME_FROM_PATIENT_MEDICATION"] =  NGValue_Bool_True;

            QueueEntryCollection qCollection2;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection2 = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection2.Count > 0)
                    queueEntry = qCollection2[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
            // Two runs, each ending in DONE, give 1 + 1 = 2.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Exports a med file with HL7QS1Export, then sends a medication update for the same record.
        /// </summary>
        [Test]
        public void Run_QS1MedFileExport()
        {
            // The shared dtl field is set to the QS1 export type name before the agent is loaded.
            dtl = "GalraNo.Interfaces.DTL.HL7QS1Export";
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_QS1MedicationExport");
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Med_ORC_FillerOrderNumber_Option"] = NGValue_Med_ORC_FillerOrderNumber_Option;
            agentInfo.Options["Med_ORC_PlacerOrderNumber_Option"] = NGValue_Med_ORC_PlacerOrderNumber_Option;
            // External_System_Name is given the literal value QS1 for this agent.
            agentInfo.Options["External_System_Name"] = new NGValue("QS1");
            DBHelpers.SetupIntrfPractice(agentInfo);

            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_QS1MedFileExport");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            // This temporalPoint1 is kept and reused for the update entry below, so both runs
            // refer to the same medication record.
            Guid temporalPoint1 = DBHelpers.AddMedication(agentInfo, Helpers.LastName,pid, eid);
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                Purpose.Medications, temporalPoint1);

            QueueEntryCollection qCollection1;
            using(DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection1 = new QueueEntryCollection(agentInfo, queueID1);
                if(qCollection1.Count > 0)
                    queueEntry = qCollection1[0];
                    RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);


                // The second entry queues the same medication again, this time with the
                // MedicationsUpdate purpose instead of Medications.
                queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid,eid,
                    Purpose.MedicationsUpdate, temporalPoint1);

                QueueEntryCollection qCollection2;
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    qCollection2 = new QueueEntryCollection(agentInfo, queueID1);
                    if (qCollection2.Count > 0)
                        queueEntry = qCollection2[0];
                    RunAgent();

                }

                Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
                // One initial export plus one update gives a success count of 2.
                Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
                // The cleanup deletes patients by the shared test last name, not by pid.
                DBHelpers.RemovePatient(Helpers.LastName);
        }

        /// <summary>
        /// A1 Adt message with testable Z01, ZCA and ZPC with rename 
        /// </summary>
        [Test]
        public void Run_Z01()
        {
            // This test uses the demographics export agent with its default options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Z01");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            // AddCase returns the case id, which becomes the temporal point of the queued entry.
            Guid temporalPoint1 = DBHelpers.AddCase(agentInfo, pid);
            // The entry is queued with Guid.Empty as its encounter, even though an encounter was
            // created above.
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, System.Guid.Empty,
                        Purpose.Demographics, temporalPoint1);

            QueueEntryCollection qCollection1;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection1 = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection1.Count > 0)
                    queueEntry = qCollection1[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Like Run_Z01, but it sets an explicit segment list and loads a Z-segment map, then
        /// checks that the custom segments appear in the sent text.
        /// </summary>
        [Test]
        public void Run_Z01_withZPC()
        {
            // A1 Adt message with testable Z01, 

            //Initialization, Encounter
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);


            //Initialize Custom Segment
            ArrayList arrOptions = new ArrayList();
            // The list names the segments for the ADTZ01 message in the order added. ZCA, ZPC and
            // ZOD are the custom segments asserted on below.
            arrOptions.Add("MSH");
            arrOptions.Add("EVN");
            arrOptions.Add("PID");
            arrOptions.Add("ZCA");
            arrOptions.Add("ZPC");
            arrOptions.Add("ZOD");

            // The option key is the message type and event. Its value is the segment list wrapped
            // in an NGValue.
            agentInfo.Options["ADTZ01"] = new NGValue(arrOptions);

            // The map is loaded from a path relative to the working directory, so the test needs
            // TestFiles\zsegmap.xml there when it runs.
            agentInfo.ZSegXmlDoc.Load("TestFiles\\zsegmap.xml");
            
            
            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Z01_withCustomSegment");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            Guid temporalPoint1 = DBHelpers.AddCase(agentInfo, pid);
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, System.Guid.Empty,
                        Purpose.Demographics, temporalPoint1);

            QueueEntryCollection qCollection1;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection1 = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection1.Count > 0)
                    queueEntry = qCollection1[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // IndexOf returns -1 when the text is absent, so Is.GreaterThan(-1) only checks that
            // the segment name appears anywhere in the first message sent.
            Assert.That(messageSentList[0].IndexOf("ZCA"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("ZPC"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("ZOD"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// An full DFTP03 message with testable zsegmap and cpt code fn fixes.
        /// </summary>
        [Test]
        public void Run_DFTP03()
        {
            // The DFT P03 test also uses the demographics export agent, but changes its version
            // and billing options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            
            // The HL7 version and Send_Extended_Amount are set before the run, so the billing
            // message is built with them.
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["Send_Extended_Amount"] = NGValue_Yes;

            // The segments are listed from MSH through ZOD, covering visit, financial, diagnosis,
            // procedure, guarantor, insurance, accident and custom Z-segments.
            ArrayList arrOptions = new ArrayList();
            arrOptions.Add("MSH");
            arrOptions.Add("EVN");
            arrOptions.Add("PID");

            arrOptions.Add("PV1");
            arrOptions.Add("PV2");                      
            arrOptions.Add("FT1");
            arrOptions.Add("ZFT");
            arrOptions.Add("DG1");
            arrOptions.Add("PR1");
            arrOptions.Add("ZCC");
            arrOptions.Add("GT1");
            arrOptions.Add("IN1");
            arrOptions.Add("IN2");   
            arrOptions.Add("ACC");
            arrOptions.Add("ZPD");
            arrOptions.Add("ZPV");
            arrOptions.Add("ZOD");

            // This list is stored under the DFTP03 key, matching the message type and event
            // produced for a Billing entry.
            agentInfo.Options["DFTP03"] = new NGValue(arrOptions);

           
            Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03");
            Guid eid = DBHelpers.AddEncounter(agentInfo, pid);
            // AddPatientProcedure4 creates the procedure whose id becomes the billing entry's
            // temporal point. Its data must yield the NDC and PR1 text asserted below.
            Guid temporalPoint = DBHelpers.AddPatientProcedure4(agentInfo, pid, eid);
            // A person payer is created and then linked to the encounter, so that the insurance
            // segments have data.
            Guid paymentSource = DBHelpers.AddPersonPayer(agentInfo, pid);
            DBHelpers.AddEncounterPayer(agentInfo, pid, paymentSource, eid);
            Guid queueID1 = DBHelpers.AddQueueEntry(agentInfo, pid, eid,
                        Purpose.Billing, temporalPoint); // This will also export ZPD and ZPV

            QueueEntryCollection qCollection;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                qCollection = new QueueEntryCollection(agentInfo, queueID1);
                if (qCollection.Count > 0)
                    queueEntry = qCollection[0];
                RunAgent();

            }

            Assert.AreEqual(QueueEntryState.State.DONE.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            // Double confirming NDC Fix, compare test against (string)messageSentList.ToArray().GetValue(0)
            Assert.That(messageSentList[0].IndexOf("TestNDC"), Is.GreaterThan(-1));

            Assert.That(messageSentList[0].IndexOf("ZCC"), Is.GreaterThan(-1));
            // The pipes separate fields, so this checks that the NDC value sits at its exact
            // position within ZCC, with the empty fields between values preserved.
            Assert.That(messageSentList[0].IndexOf("ZCC|LA||||||||||||11||TestNDC|P"), Is.GreaterThan(-1));
            
            // Carets separate components: the procedure code, its name and the CPT coding system,
            // then a diagnosis coded as I9. The date must match the one seeded by
            // AddPatientProcedure4.
            Assert.That(messageSentList[0].IndexOf(@"PR1|1||95060^EYE ALLERGY TESTS^CPT|EYE ALLERGY TESTS|20071110||||||||||7871^heartburn^I9|"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("ZOD"), Is.GreaterThan(-1));
            Assert.IsTrue(commitCalled);
        }
        #endregion
    }
}
