/*
 * Runs HL7 export agents end to end against a test database: one insurer master-file export and
 * several lab order exports. Each test loads an existing agent configuration and overrides its
 * Options. It seeds payer, patient, encounter, order or diagnosis rows through DBHelpers and adds
 * a queue entry whose Purpose and references point at the seeded record. The entry is read back
 * into the shared queueEntry field and RunAgent is called inside an open DatabaseClient scope.
 * Results are then read from shared state: agentInfo.AgentMetrics.SuccessCount, queueEntry.State,
 * commitCalled and messageSentList.
 */
using System;
using System.Collections;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.BusinessLogicLayer;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Sends one payer through the demographics export agent and checks the emitted message
        /// text, not only the success metric.
        /// </summary>
        [Test]
        public void Run_MFNZQ2_HL7_25()
        {
            // dtl and pcfFile are not assigned in this test, so they keep whatever values the
            // shared fields already hold; only the agent and its phone format option are set.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            // AddPayer returns the payer identifier as a string, passed as the last AddQueueEntry
            // argument; person, encounter and order references stay Guid.Empty because the entry
            // refers to the insurer alone.
            string insurerId = DBHelpers.AddPayer(agentInfo);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.PatientInsurerSend, Guid.Empty, null, insurerId);

            // The client is opened around both loading the queue entry and running the agent, and
            // disposed before the assertions.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Looks up queue entries by the new id; when the collection is empty, the
                // queueEntry field is not reassigned.
                QueueEntryCollection queueEntteryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntteryCollection.Count > 0)
                    queueEntry = queueEntteryCollection[0] as QueueEntry;

                RunAgent();
            }

            // Compares the entry's state with the ToString text of the Complete enum member.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            // A count of exactly one matches the single queue entry added above.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // commitCalled is a shared flag; true means a commit was signalled during the run.
            Assert.IsTrue(commitCalled);
            // IndexOf above -1 means the substring occurs somewhere in the first sent message;
            // indexing messageSentList[0] requires at least one message to have been sent.
            Assert.That(messageSentList[0].IndexOf("|Commercial|C1|B|CI"), Is.GreaterThan(-1));
            //NGDEVSP-2283 - Verification for AddressLine1 and AddressLine 2
            Assert.That(messageSentList[0].IndexOf("ZPL|||123 Main Street^^Horsham^42^19454|||UnitTest^Percy^PencilPusher|^PRN^PH^^^215^5551234"), Is.GreaterThan(-1));
        }

        /// <summary>
        /// Exports a lab order through a separately named agent with an explicit ORM segment list
        /// and provider and location filters, checking only the success count.
        /// </summary>
        [Test]
        public void Run_NewLabOrderExport()
        {
            // Removes any existing lab order, with its results, that uses Helpers.LabUfoNum,
            // before a new order is added.
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);

            // The DTL type name and pcf file are written to shared fields before the agent runs;
            // each lab test in this file sets the same pair.
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Helpers.InitExistingAgent("UnitTests_New_HL7_LabExport");
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Practice_Options"] = NGValue_MappedValue; 
            // Practice id is taken from the MSH receiving facility name path, used together with
            // the MappedValue practice option above.
            agentInfo.Options["Practice_Id_Location"] = new NGValue("MSH/ReceivingFacility/Name"); 
            agentInfo.Options["Use_Code_Xref"] = NGValue_No;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGvalue_Add;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_No;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_Yes;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_Yes;
            agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = NGValue_Yes;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_Yes;
            // Max comment length is an integer option value, unlike the Yes/No flags around it.
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            agentInfo.Options["Time_Zone"] = NGValue_Central_European_Standard_Time;
            // ORC placer and OBR filler get the GalraNo order number option, while ORC filler and
            // OBR placer get the external one, so the two segments carry the values crosswise.
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Provider_ID_Option"] = NGValue_UPIN;

            // Segment names for the ORM option, listed in message order and wrapped as an
            // ArrayList in an NGValue.
            ArrayList segmentTypesArray = new ArrayList(){"MSH", 
                                                            "PID", 
                                                            "PV1", 
                                                            "GT1", 
                                                            "IN1", 
                                                            "IN2", 
                                                            "ORC", 
                                                            "OBR", 
                                                            "DG1", 
                                                            "OBX", 
                                                            "NTE" 
                                                        };
            agentInfo.Options["ORM"] = new NGValue(segmentTypesArray);

            // Location ids are looked up by name and stored as strings, plus the
            // DBHelpers.LocationId default.
            ArrayList locationsArrayList = new ArrayList
            {
                DBHelpers.GetLocationID("Interfaces UnitTests").ToString(), 
                DBHelpers.GetLocationID("Watertown Specialist Office").ToString(), 
                DBHelpers.LocationId.ToString()
            };

            // The provider filter holds the string form of DBHelpers.ProviderId only.
            ArrayList providersArrayList = new ArrayList { DBHelpers.ProviderId.ToString()};
            agentInfo.Options["Provider_To_Send"] = new NGValue(providersArrayList);
            agentInfo.Options["Location_To_Send"] = new NGValue(locationsArrayList);

            // AddPatient returns the new person's id; the chart below is read from
            // agentInfo.ActivePerson rather than loaded by this id.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_NewLabOrderExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            long personNumber = DBHelpers.FindPersonNumber(personId);

            //get the active encounter
            Person activePerson = agentInfo.ActivePerson as Person;
            // Loads the encounter from the first chart of the active person, filtered by
            // encounterId; encounters[0] below expects that load to return it.
            EncounterCollection encounters = new EncounterCollection(agentInfo, activePerson.ChartCollection[0], encounterId);

            Encounter activeEncounter = encounters[0];

            // The order is created against the loaded Encounter object, and its id becomes the
            // order reference of the queue entry.
            Guid orderId = DBHelpers.AddLabOrder(agentInfo, personId, activeEncounter);

            //insert a queue entry for DTL process to yield data for export
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.LabOrderSend, orderId, null);
            // default(Guid) means no queue entry was created; SuccessCount is then set to zero and
            // the agent is not run, so the final assertion of one fails.
            if (queueEntryId == default(Guid))
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                // Same load-and-run sequence as the payer test: open the client, read the entry
                // into queueEntry, then run.
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    QueueEntryCollection queueEntteryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntteryCollection.Count > 0)
                        queueEntry = queueEntteryCollection[0] as QueueEntry;

                    //now test DTL process of the lab order data
                    RunAgent();
                }

            }
            // Exactly one success is expected for the single queue entry added.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Runs the standard lab export agent with a person-number patient id, acknowledgment
        /// options and a payer filter, after adding a diagnosis with an I9 code and ICD mapping.
        /// </summary>
        [Test]
        public void Run_LabOrderExport() 
        {
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);

            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // Only the third PatientMatchData argument is non-empty, naming Person_nbr as the
            // source of the PID internal id.
            agentInfo.Options["PID_Patient_Internal_Id"] = new NGValue(new PatientMatchData(String.Empty, String.Empty, "Person_nbr"));
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Send_Dual_Coded_Diagnosis_Codes"] = NGValue_Yes;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGvalue_Add;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_Yes;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_Yes;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_Yes;
            agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = NGValue_Yes;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_Yes;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            // Phone format 2.3 with phone and zip formatting turned off for export.
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;
            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = NGValue_No;
            agentInfo.Options["SEND_ENC_NBR"] = NGValue_Yes;
            // The acknowledgment type options are built from raw strings, not shared NGValue
            // constants.
            agentInfo.Options["ACCEPT_ACK_TYPE"] = new NGValue("DoNotSend");
            agentInfo.Options["APPLICATION_ACK_TYPE"] = new NGValue("ER");

            ArrayList locationsArrayList = new ArrayList 
                                    {
                                        DBHelpers.GetLocationID("Interfaces UnitTests").ToString(),
                                        DBHelpers.GetLocationID("Main Office").ToString(),
                                        DBHelpers.GetLocationID("Watertown Specialist Office").ToString()
                                    };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationsArrayList);

            // The payer filter holds a single fixed Guid string literal.
            ArrayList payerArrayList = new ArrayList() { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };

            agentInfo.Options["Payer_To_Send"] = new NGValue(payerArrayList);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabOrderExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            long personNumber = DBHelpers.FindPersonNumber(personId);

            //get the active encounter
            Person activePerson = agentInfo.ActivePerson as Person;
            EncounterCollection encounters = new EncounterCollection(agentInfo, activePerson.ChartCollection[0], encounterId);

            Encounter activeEncounter = encounters[0];

            Guid orderId = DBHelpers.AddLabOrder(agentInfo, personId, activeEncounter);
            // Gives the order an I9-coded diagnosis with an ICD map;
            // Send_Dual_Coded_Diagnosis_Codes is set to Yes above.
            DBHelpers.AddLabOrderDiagnosisWithI9CodeAndIcdMap(agentInfo, orderId, activeEncounter);

            //insert a queue entry for DTL process to yield data for export
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.LabOrderSend, orderId, null);
            // A missing queue entry zeroes SuccessCount, which makes the assertion at the end
            // fail.
            if (queueEntryId == default(Guid))
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    // If no entry is found, queueEntry is not reassigned before RunAgent.
                    QueueEntryCollection queueEntteryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntteryCollection.Count > 0)
                        queueEntry = queueEntteryCollection[0] as QueueEntry;

                    //now test DTL process of the lab order data
                    RunAgent();
                }

            }

            // One success is expected for the one queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }

        /// <summary>
        /// Uses the same agent as Run_LabOrderExport with another option set: dots removed from
        /// diagnosis codes, billing requirements relaxed, ABN sending on and a facility billing id.
        /// </summary>
        [Test]
        public void Run_LabOrderExportFlipVersion()
        {
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);

            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // Remove, rather than Add, for dots in diagnosis codes.
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGValue_Remove;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_No;
            agentInfo.Options["Send_Dual_Coded_Diagnosis_Codes"] = NGValue_Yes;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_No;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_No;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_No;
            agentInfo.Options["Facility_Billing_Id"] = NGValue_BillId;

            // Here ORC placer is ignored, ORC filler and OBR placer share the GalraNo number, and
            // OBR filler takes the external number.
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            agentInfo.Options["Send_ABN"] = NGValue_Yes;

            ArrayList locationsArrayList = new ArrayList
            {
                DBHelpers.GetLocationID("Interfaces UnitTests").ToString(),
                DBHelpers.GetLocationID("Watertown Specialist Office").ToString(),
                DBHelpers.LocationId.ToString()
            };

            // Provider and location filters match Run_NewLabOrderExport.
            ArrayList providersArrayList = new ArrayList { DBHelpers.ProviderId.ToString()};
            agentInfo.Options["Provider_To_Send"] = new NGValue(providersArrayList);
            agentInfo.Options["Location_To_Send"] = new NGValue(locationsArrayList);
            
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabOrderExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            Person activePerson = agentInfo.ActivePerson as Person;
            EncounterCollection encounters = new EncounterCollection(agentInfo, activePerson.ChartCollection[0], encounterId);

            Encounter activeEncounter = encounters[0];

            Guid orderId = DBHelpers.AddLabOrder(agentInfo, personId, activeEncounter);
            // Uses the plain diagnosis helper, not the I9 or I10 mapped variants.
            DBHelpers.AddLabOrderDiagnosis(agentInfo, orderId, activeEncounter);

            //insert a queue entry for DTL process to yield data for export
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.LabOrderSend, orderId, null);
            // On a missing queue entry the method zeroes the metric and returns at once, skipping
            // the agent run.
            if (queueEntryId == default(Guid))
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
                return;
            }
            // Otherwise the entry is loaded and the agent run inside the client scope.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntteryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntteryCollection.Count > 0)
                    queueEntry = queueEntteryCollection[0] as QueueEntry;

                //now test DTL process of the lab order data
                RunAgent();
            }
        }

        /// <summary>
        /// Same option set as Run_LabOrderExport, but the order diagnosis carries an I10 code with
        /// an ICD mapping.
        /// </summary>
        [Test]
        public void Run_LabOrderExportWithIcd10CodeAndMappedIcd9()
        {
            // Clears the previous lab order for Helpers.LabUfoNum so a fresh order is created
            // below.
            DBHelpers.RemoveLabOrderWithItsResults(Helpers.LabUfoNum);
            dtl = "GalraNo.Interfaces.DTL.HL7LabExport";
            pcfFile = "LabHL7v25.pcf";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Helpers_userId;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = NGValue_No;
            agentInfo.Options["Send_Dual_Coded_Diagnosis_Codes"] = NGValue_Yes;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = NGvalue_Add;
            agentInfo.Options["Always_Send_Diagnosis_Type"] = NGValue_Yes;
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = NGValue_Yes;
            agentInfo.Options["Required_Coll_DateTime"] = NGValue_Yes;
            agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = NGValue_Yes;
            agentInfo.Options["Required_Workmans_Comp"] = NGValue_Yes;
            agentInfo.Options["Max_Comment_Length"] = NGValue_Int_35;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;
            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = NGValue_No;
            agentInfo.Options["SEND_ENC_NBR"] = NGValue_Yes;
            agentInfo.Options["ACCEPT_ACK_TYPE"] = new NGValue("DoNotSend");
            agentInfo.Options["APPLICATION_ACK_TYPE"] = new NGValue("ER");

            // Location filter built from three name lookups, matching Run_LabOrderExport.
            ArrayList locationsArrayList = new ArrayList 
                                    {
                                        DBHelpers.GetLocationID("Interfaces UnitTests").ToString(),
                                        DBHelpers.GetLocationID("Main Office").ToString(),
                                        DBHelpers.GetLocationID("Watertown Specialist Office").ToString()
                                    };

            agentInfo.Options["Location_To_Send"] = new NGValue(locationsArrayList);

            // Same single payer Guid string as Run_LabOrderExport.
            ArrayList payerArrayList = new ArrayList() { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };

            agentInfo.Options["Payer_To_Send"] = new NGValue(payerArrayList);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabOrderExport", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            long personNumber = DBHelpers.FindPersonNumber(personId);

            //get the active encounter
            Person activePerson = agentInfo.ActivePerson as Person;
            EncounterCollection encounters = new EncounterCollection(agentInfo, activePerson.ChartCollection[0], encounterId);

            Encounter activeEncounter = encounters[0];

            Guid orderId = DBHelpers.AddLabOrder(agentInfo, personId, activeEncounter);
            //add lab order diagnosis with i10 code and new ICD mapping code
            DBHelpers.AddLabOrderDiagnosisWithI10CodeAndIcdMap(agentInfo, orderId, activeEncounter);

            //insert a queue entry for DTL process to yield data for export
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.LabOrderSend, orderId, null);
            // A missing queue entry sets SuccessCount to zero and skips the run, so the assertion
            // below fails.
            if (queueEntryId == default(Guid))
            {
                agentInfo.AgentMetrics.SuccessCount = 0;
            }
            else
            {
                // The client scope covers both loading the entry and running the agent.
                using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                {
                    // If the collection is empty, queueEntry is not reassigned before the run.
                    QueueEntryCollection queueEntteryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
                    if (queueEntteryCollection.Count > 0)
                    {
                        queueEntry = queueEntteryCollection[0] as QueueEntry;
                    }

                    RunAgent();
                }
            }
            // One success is expected from the single queued lab order.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
        }
    }
}
