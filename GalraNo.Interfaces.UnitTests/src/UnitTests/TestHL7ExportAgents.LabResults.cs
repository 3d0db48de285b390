/*
 * Tests that drive the HL7 lab export agent end to end against the database. Each test picks the
 * DTL class and PCF file, loads a stored agent setup and overrides its options, creates a patient,
 * encounter and lab order, queues an interface entry for it, loads that entry into the shared
 * queueEntry field and then calls RunAgent. Outcomes are checked through agentInfo.AgentMetrics,
 * the final queue entry state, or the text in messageSentList. The dtl, pcfFile, agentInfo,
 * queueEntry, retryCounter and successType fields are shared across the partial class, so each
 * test sets the ones it needs before RunAgent.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using Rhino.Mocks;
using NUnit.Framework;
using GalraNo.Core.Configuration;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
 	#region lab results
        /// <summary>
        /// Exports a lab order that carries ask-at-order-entry answers and checks that each answer
        /// appears as its own OBX segment in the first sent message.
        /// </summary>
        [Test]
        public void Run_LabOrderExportWithAOEQestions()
        {
            // Clears any lab order and its results stored under Helpers.LabUfoNum, so leftovers
            // from an earlier run do not stay in the database.
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);
            // These shared fields persist on the test class between tests, so every test sets its
            // own DTL class name and PCF file.
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            // Loads the stored agent setup. The assignments that follow replace single options on
            // this in-memory agentInfo.
            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // Matches the PID internal patient id on the Person_nbr field. The two empty strings
            // are passed exactly as given.
            agentInfo.Options["PID_Patient_Internal_Id"] = new NGValue(new RosettaMgr.PatientMatchData(string.Empty, string.Empty, "Person_nbr"));
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGvalue_Add;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_Yes;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_Yes;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_Yes;
            agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = NGValue_Yes;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_Yes;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;
            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = NGValue_No;
            // Of the tests here, only this one sets SEND_ENC_NBR.
            agentInfo.Options["SEND_ENC_NBR"] = NGValue_Yes;
            // Location_To_Send takes an ArrayList of location ids as strings, looked up by
            // location name.
            ArrayList ar = new ArrayList();
            ar.Add(DBHelpers.GetLocationID("Interfaces UnitTests").ToString());
            ar.Add(DBHelpers.GetLocationID("Main Office").ToString());
            ar.Add(DBHelpers.GetLocationID("Watertown Specialist Office").ToString());
            agentInfo.Options["Location_To_Send"] = new NGValue(ar);
            // Restricts the payers to a single fixed payer id string.
            ArrayList payers = new ArrayList { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };
            agentInfo.Options["Payer_To_Send"] = new NGValue(payers);

            // The false argument is passed as given. The patient id returned here feeds the
            // encounter, the order and the queue entry below.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabOrderExport", false);
            Guid m_EncounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            int iPersonNbr = DBHelpers.FindPersonNumber(patientId);
            // ActivePerson is expected to hold the patient just added. If the "as" cast yields
            // null, the ChartCollection access on the next line throws.
            Person person = agentInfo.ActivePerson as Person;
            // Reloads the new encounter by id from the person's first chart, so the order can be
            // attached to a full Encounter object.
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], m_EncounterId);
            Encounter encounter = encounterCollection[0];
            // The question answers stored with this order are the text, height and weight values
            // asserted at the end.
            Guid labOrderId = DBHelpers.AddLabOrderWithAOEQuestions(agentInfo, patientId, encounter);
            //verify qe created with purpose = LabOrderExport
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, m_EncounterId, Purpose.LabOrderExport, labOrderId);
            // Guid.Empty means no queue entry was created. The agent is then not run, and the
            // success count is zeroed so the final checks fail.
            if (queueEntryId == Guid.Empty)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                // The client is disposed in the finally block, even when RunAgent throws.
                DatabaseClient dbClient = agentInfo.CreateDBClient();
                try
                {
                    // Loads the entry by id into the shared queueEntry field before RunAgent. If
                    // nothing is found, queueEntry keeps whatever value it already held.
                    QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntryCollection.Count > 0)
                        queueEntry = queueEntryCollection[0];
                    RunAgent();
                }
                finally
                {
                    if (dbClient != null)
                        dbClient.Dispose();
                }
            }

            
            // IndexOf returns -1 when the text is absent. The three checks require the OBX
            // segments with set ids 1, 2 and 3: a TX text answer, then numeric height 53 in and
            // weight 147 lbs.
            Assert.That(messageSentList[0].IndexOf("OBX|1|TX|UTQ^Unit Test Question^Lab||UT Answer|none"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("OBX|2|NM|HT^Patient Height^Lab||53|in"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("OBX|3|NM|WT^Patient Weight^Lab||147|lbs"), Is.GreaterThan(-1));


            // Exactly one message must have been counted as a successful export.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }
        
        /// <summary>
        /// Exports a lab order when no acknowledgement comes back, and expects the queue entry
        /// closed with neither a success nor a failure counted.
        /// </summary>
        [Test]
        public void Run_LabOrder_NoAck()
        {
            // These shared fields persist between tests, so the retry counter is reset and the
            // "NoAck" success type is set before this run.
            retryCounter = 0;
            successType = "NoAck";
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGvalue_Add;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_Yes;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_Yes;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_Yes;
            agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = NGValue_Yes;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_Yes;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;
            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = NGValue_No;
            ArrayList ar = new ArrayList();
            ar.Add(DBHelpers.GetLocationID("Interfaces UnitTests").ToString());
            ar.Add(DBHelpers.GetLocationID("Watertown Specialist Office").ToString());
            // Besides the two named locations, this adds the helper's default location. Together
            // with the single provider in Provider_To_Send, this matches the order added below.
            ar.Add(DBHelpers.LocationId.ToString());
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList() { DBHelpers.ProviderId.ToString() });
            agentInfo.Options["Location_To_Send"] = new NGValue(ar);

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabOrderExportNoAck", false);
            Guid m_EncounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], m_EncounterId);
            Encounter encounter = encounterCollection[0];
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, patientId, encounter);
            //verify qe created with purpose = LabOrderExport
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, m_EncounterId, Purpose.LabOrderExport, labOrderId);
            if (queueEntryId == Guid.Empty)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                DatabaseClient dbClient = agentInfo.CreateDBClient();
                try
                {
                    QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntryCollection.Count > 0)
                        queueEntry = queueEntryCollection[0];
                    RunAgent();
                }
                finally
                {
                    if (dbClient != null)
                        dbClient.Dispose();
                }
            }

            
            // The entry must be CLOSED after the run, compared as the enum's string name.
            Assert.AreEqual(QueueEntryState.State.CLOSED.ToString(), queueEntry.State);            
            // Both counters staying at 0 shows that the unacknowledged send was recorded as
            // neither a success nor a failure.
            Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(0, agentInfo.AgentMetrics.FailedCount);
        }
        
        /// <summary>
        /// Exports signed-off lab results under HL7 2.5.1 and expects one success.
        /// </summary>
        [Test]
        public void Run_LabResultsExport()
        {
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABRESULTSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            agentInfo.Options["HL7_Version"] = NGValue_2_5_1;
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("120");
            // Every listed name field gets the same name type code "L".
            Hashtable nametypecodestrings = new Hashtable { { "PatientName", "L" }, { "MothersMaidenName", "L" },
            {"NextOfKinName","L"},{ "OrderEnteredBy" , "L"},{"OrderingProvider", "L"},{"InsuredsName","L"},
            { "GuarantorsName", "L"}};

            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nametypecodestrings);

            ArrayList arloc = new ArrayList { DBHelpers.GetLocationID("Interfaces UnitTests").ToString(), DBHelpers.GetLocationID("Watertown Specialist Office").ToString(), DBHelpers.LocationId.ToString() };
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList { DBHelpers.ProviderId.ToString() });
            agentInfo.Options["Location_To_Send"] = new NGValue(arloc);

            // Only these two system names are passed in Systems_To_Send for this run.
            ArrayList arsys = new ArrayList { "LabCorp", "Reserved_1" };
            agentInfo.Options["Systems_To_Send"] = new NGValue(arsys);



            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabResultsExport", false);
            Guid m_EncounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], m_EncounterId);
            Encounter encounter = encounterCollection[0];
            // The extra arguments ("2250", "BLC", the flags and the two nulls) are passed to the
            // helper as they stand.
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, patientId, encounter, true, "2250", false,null,null ,"BLC",true);
            // Queues one or more entries for the order's results with the "LabResultsSignedOff"
            // event and returns their ids. An empty list means nothing was queued.
            List<Guid> queueEntryIds = DBHelpers.AddLabResultToInterfaceQueue(agentInfo, patientId, labOrderId, m_EncounterId, 2210,"LabResultsSignedOff");
            if (queueEntryIds.Count < 1)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                DatabaseClient dbClient = agentInfo.CreateDBClient();
                try
                {
                    // Each found entry overwrites queueEntry, so after the loop it holds the last
                    // entry that loaded.
                    foreach (Guid queueEntryId in queueEntryIds)
                    {
                        QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                        if (queueEntryCollection.Count > 0)
                            queueEntry = queueEntryCollection[0];
                    }
                }
                finally
                {
                    if (dbClient != null)
                        dbClient.Dispose();
                }

                // RunAgent is called once, after the loop and outside the try/finally, with the
                // database client already disposed.
                RunAgent();       
            }
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // Puts the shared timeout option back to the 60 value after the check.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
        }
        
        /// <summary>
        /// Exports results for a lab order that was marked deleted, using HL7 2.5 and a
        /// 75-character comment limit.
        /// </summary>
        [Test]
        public void Run_LabResultsExportOnDelete()
        {
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABRESULTSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_75;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            ArrayList arloc = new ArrayList { DBHelpers.GetLocationID("Interfaces UnitTests").ToString(), DBHelpers.GetLocationID("Watertown Specialist Office").ToString(), DBHelpers.LocationId.ToString() };
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList { DBHelpers.ProviderId.ToString() });
             Hashtable nametypecodestrings = new Hashtable { { "PatientName", "L" }, { "MothersMaidenName", "L" },
            {"NextOfKinName","L"},{ "OrderEnteredBy" , "L"},{"OrderingProvider", "L"},{"InsuredsName","L"},
            { "GuarantorsName", "L"}};

             agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nametypecodestrings);

            agentInfo.Options["Location_To_Send"] = new NGValue(arloc);
            ArrayList arsys = new ArrayList();
            // This test passes an empty Systems_To_Send list, unlike the signed-off test, which
            // names two systems.
            agentInfo.Options["Systems_To_Send"] = new NGValue(arsys);



            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabResultsExportDelete", false);
            Guid m_EncounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], m_EncounterId);
            Encounter encounter = encounterCollection[0];
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, patientId, encounter, true, "2250",false,null,null,"BLC",true);
            // The order is marked deleted before its results are queued, so the
            // "LabResultsDeleted" entries refer to an order that is already deleted.
            DBHelpers.MarkLabOrderDeleted(labOrderId);
            // The same order number and arguments as in the signed-off test are used, but with the
            // "LabResultsDeleted" event.
            List<Guid> queueEntryIds = DBHelpers.AddLabResultToInterfaceQueue(agentInfo, patientId, labOrderId, m_EncounterId, 2210,"LabResultsDeleted");
            if (queueEntryIds.Count < 1)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                DatabaseClient dbClient = agentInfo.CreateDBClient();
                try
                {
                    foreach (Guid queueEntryId in queueEntryIds)
                    {
                        QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                        if (queueEntryCollection.Count > 0)
                            queueEntry = queueEntryCollection[0];
                    }
                }
                finally
                {
                    if (dbClient != null)
                        dbClient.Dispose();
                }

                RunAgent();
            }
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }
        #endregion lab results
        /// <summary>
        /// Exports a lab order through the LabCorp agent setup. Unlike the other tests, it does not
        /// first remove earlier orders under Helpers.LabUfoNum.
        /// </summary>
        [Test]
        public void Run_LabCorpOrderExport()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABCORP_LAB_EXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_LabCorp;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            // Here the diagnosis dot option is NGValue_Remove, while the other order tests use
            // NGvalue_Add.
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGValue_Remove;
            agentInfo.Options["Provider_ID_Option"] = NGValue_UPIN;
            agentInfo.Options["Practice_Options"] = NGValue_MappedValue;
            ArrayList arloc = new ArrayList { DBHelpers.GetLocationID("Interfaces UnitTests").ToString(), 
                DBHelpers.GetLocationID("Watertown Specialist Office").ToString(), DBHelpers.LocationId.ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(arloc);
            // An empty provider list is set here, while the other tests set one provider id in
            // Provider_To_Send.
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList());

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabCorpOrderExport", false);
            Guid m_EncounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], m_EncounterId);
            Encounter encounter = encounterCollection[0];
            // This uses the plain AddLabOrder overload, with no extra arguments or question
            // answers.
            Guid labOrderId = DBHelpers.AddLabOrder(agentInfo, patientId, encounter);
            //verify qe created with purpose = LabOrderExport
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, m_EncounterId, Purpose.LabOrderExport, labOrderId);
            // As in the other tests, an empty id skips the agent run and zeroes the success count,
            // so the assertion below fails.
            if(queueEntryId == Guid.Empty)
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                DatabaseClient dbClient = agentInfo.CreateDBClient();
                try
                {
                    QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntryCollection.Count > 0)
                        queueEntry = queueEntryCollection[0];
                    RunAgent();
                }
                finally
                {
                    if (dbClient != null)
                        dbClient.Dispose();
                }
            }

            // A single successful export is expected. No message text is checked in this test.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);            
        }
    }
}
