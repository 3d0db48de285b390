/*
 * Four NUnit tests run the HL7 immunization order export agent against rows they create in the
 * test database and check how it builds VXU V04 messages. The tests share state through fields of
 * the partial class. Each test sets `dtl` and `agentInfo` with its options, then adds a patient, a
 * related patient, an encounter, an immunization order and a queue entry for that order. It loads
 * that queue entry into `queueEntry` and calls `RunAgent` inside a `DatabaseClient` scope.
 * Afterwards it reads `queueEntry.State`, the first string in `messageSentList`,
 * `AgentMetrics.SuccessCount` and `commitCalled`. The tests differ in the ALWAYS_COPY_VFC_TO_OBX
 * flag, the HL7 version, the segment list and whether the order gets a registry id.
 */
using GalraNo.Core;
using NUnit.Framework;
using GalraNo.Interfaces;
using GalraNo.Interfaces.Common;
using System;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;
using NGUnitTest = GalraNo.Interfaces.UnitTest;

using ArrayList = System.Collections.ArrayList;
using System.Collections;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// With ALWAYS_COPY_VFC_TO_OBX true and HL7 version 2.5, this test expects the queue entry
        /// to succeed and the first sent message to contain an OBX segment.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrderWithOBXSegment_ByHaving_ALWAYS_COPY_VFC_TO_OBX_True_And_HL7_Version_Is25()
        {
            // `dtl` and `agentInfo` must both be set before `RunAgent` is called. `dtl` holds the
            // fully qualified DTL class name as a plain string, so a misspelling is not caught at
            // compile time.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            // `InitExistingAgent` returns the agent record named by the constant. Each assignment
            // below then replaces the value stored under that option key.
            agentInfo = NGUnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True; //Value is irrelevant in this agent, so putting: True.
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            // "Individually" is passed as a literal string here, while most other options use the
            // shared `NGValue_` fields.
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            // This is the option under test. The next test is identical except that it sets this
            // option to false.
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // Despite its name, `messageVersions` holds segment identifiers. Storing it under
            // "VXUV04" gives the V04 message the segment list MSH, PID, PV1, RXA, OBX.
            ArrayList messageVersions = new ArrayList();
            messageVersions.Add("MSH");
            messageVersions.Add("PID");
            messageVersions.Add("PV1");
            messageVersions.Add("RXA");
            messageVersions.Add("OBX");
            agentInfo.Options["VXUV04"] = new NGValue(messageVersions);
            // The second patient exists only so that `AddRelationship` can link it to the main
            // patient with code "19". The related patient is passed first and the main patient
            // second.
            Guid patientGuid             = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04", false);
            Guid patientRelationship     = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04Relationship", false);
            NGUnitTest.DBHelpers.AddRelationship(agentInfo, patientRelationship, patientGuid, "19");

            Guid encGuid                = NGUnitTest.DBHelpers.AddEncounter(agentInfo, patientGuid);
            // The order is dated 25 September 2009 and carries `this.registryID`. The last test
            // passes null in that position instead.
            Guid orderGuid = NGUnitTest.DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encGuid, this.registryID, 2009, 09, 25);
            // The queue entry ties the patient, the encounter and the order together under the
            // `ExportImmunizationAdministration` purpose, so the agent has exactly one item to
            // process.
            Guid queueEntryGuid = NGUnitTest.DBHelpers.AddQueueEntry(agentInfo, patientGuid, encGuid, Purpose.ExportImmunizationAdministration, orderGuid);

            // `dbClient` is not used by name inside the block. The `using` statement disposes it
            // when the block ends, after `RunAgent` returns.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The collection is filtered by the new queue entry's GUID. If it comes back
                // empty, `queueEntry` keeps whatever value the field already held, and the state
                // assertion below reads that value.
                QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (queueEntryColl.Count > 0)
                {
                    queueEntry = queueEntryColl[0];
                }
                
                // `RunAgent` processes the queue entry with the options set above. The assertions
                // that follow rely on it filling `messageSentList`, updating `queueEntry.State`
                // and setting `commitCalled`.
                RunAgent();
            }

            // `State` is compared as a string, so the enum member is converted with `ToString` to
            // its name "Success".
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // `IndexOf` returns -1 when "OBX|" is absent and 0 when it starts the text. Requiring
            // a value greater than 0 therefore demands an OBX somewhere after the start. Indexing
            // `[0]` throws if no message was sent.
            Assert.That(messageSentList[0].IndexOf(@"OBX|"), Is.GreaterThan(0));
            // `SuccessCount` must be exactly 1 because only one queue entry was created.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Same setup as the previous test, except that ALWAYS_COPY_VFC_TO_OBX is false. With HL7
        /// version 2.5 an OBX segment is still expected.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrderWithOBXSegment_ByHaving_ALWAYS_COPY_VFC_TO_OBX_False_And_HL7_Version_Is25()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = NGUnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True; //Value is irrelevant in this agent, so putting: True.
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            // This line is the only difference from the first test's option setup.
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            ArrayList messageVersions = new ArrayList();
            messageVersions.Add("MSH");
            messageVersions.Add("PID");
            messageVersions.Add("PV1");
            messageVersions.Add("RXA");
            messageVersions.Add("OBX");
            agentInfo.Options["VXUV04"] = new NGValue(messageVersions);
            Guid patientGuid             = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04", false);
            Guid patientRelationshipGuid = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04Relationship", false);
            NGUnitTest.DBHelpers.AddRelationship(agentInfo, patientRelationshipGuid, patientGuid, "19");
            Guid encGuid   = NGUnitTest.DBHelpers.AddEncounter(agentInfo, patientGuid);

            Guid orderGuid = NGUnitTest.DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encGuid, this.registryID, 2009, 09, 25);
            Guid queueEntryGuid = NGUnitTest.DBHelpers.AddQueueEntry(agentInfo, patientGuid, encGuid, Purpose.ExportImmunizationAdministration, orderGuid);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (queueEntryColl.Count > 0)
                {
                    queueEntry = queueEntryColl[0];
                }
                
                RunAgent();
            }

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // The assertion is the same as in the first test. At version 2.5, the test treats an
            // OBX as present whichever way the flag is set.
            Assert.That(messageSentList[0].IndexOf(@"OBX|"), Is.GreaterThan(0));
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// With ALWAYS_COPY_VFC_TO_OBX false and HL7 version 2.3, this test expects no OBX segment
        /// with set ID 2 in the message.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrderWithNoVfcOBXSegment_ByHaving_ALWAYS_COPY_VFC_TO_OBX_False_And_HL7_Version_Is23()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = NGUnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True; //Value is irrelevant in this agent, so putting: True.
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            // Version 2.3 instead of 2.5 is what separates this test from the second one.
            agentInfo.Options["HL7_Version"] = NGValue_2_3;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            ArrayList messageVersions = new ArrayList();
            messageVersions.Add("MSH");
            messageVersions.Add("PID");
            messageVersions.Add("PV1");
            messageVersions.Add("RXA");
            messageVersions.Add("OBX");
            agentInfo.Options["VXUV04"] = new NGValue(messageVersions);
            Guid patientGuid             = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04", false);
            Guid patientRelationship     = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04Relationship", false);
            NGUnitTest.DBHelpers.AddRelationship(agentInfo, patientRelationship, patientGuid, "19");
            Guid encGuid                 = NGUnitTest.DBHelpers.AddEncounter(agentInfo, patientGuid);

            Guid orderGuid = NGUnitTest.DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encGuid, this.registryID, 2009, 09, 25);
            Guid queueEntryGuid = NGUnitTest.DBHelpers.AddQueueEntry(agentInfo, patientGuid, encGuid, Purpose.ExportImmunizationAdministration, orderGuid);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (queueEntryColl.Count > 0)
                {
                    queueEntry = queueEntryColl[0];
                }
                
                RunAgent();
            }

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // In HL7, "OBX|2|" is an OBX whose first field, the set ID, is 2. Only that exact text
            // must be absent (-1), so an "OBX|1|" segment would still pass this check.
            Assert.That(messageSentList[0].IndexOf(@"OBX|2|"), Is.EqualTo(-1));
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// This test builds the order with a null registry id and checks only that the queue entry
        /// still finishes in the Success state.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrder_With_RegistryId_To_Null()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = NGUnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True; //Value is irrelevant in this agent, so putting: True.
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            // These two facility options are assigned again further down. The later values,
            // `NGValue_LocationName` and `NGValue_Empty_As_Option_Name`, are the ones in effect
            // when the agent runs.
            agentInfo.Options["ValueToSendInFacilityNameField"] = new NGValue("LocationID");
            agentInfo.Options["ValueToSendInFacilityIDField"] = new NGValue("LocationName");
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_3;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // An empty list is stored under "Systems_To_Send", so the option exists but names no
            // system.
            ArrayList messageVersions = new ArrayList();
            agentInfo.Options["Systems_To_Send"] = new NGValue(messageVersions);

            // Unlike the other tests, the V04 segment list here stops at RXA and contains no OBX.
            ArrayList messageVersions1 = new ArrayList();
            messageVersions1.Add("MSH");
            messageVersions1.Add("PID");
            messageVersions1.Add("PV1");
            messageVersions1.Add("RXA");
            agentInfo.Options["VXUV04"] = new NGValue(messageVersions1);
            Guid patientGuid             = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04", false);
            Guid patientRelationshipGuid = NGUnitTest.DBHelpers.AddPatient(agentInfo, NGUnitTest.Helpers.LastName, "Run_V04Relationship", false);
            NGUnitTest.DBHelpers.AddRelationship(agentInfo, patientRelationshipGuid, patientGuid, "19");
            Guid encGuid = NGUnitTest.DBHelpers.AddEncounter(agentInfo, patientGuid);

            // The null in the registry id position is the case under test. The rest of the setup
            // follows the other tests.
            Guid orderGuid = NGUnitTest.DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encGuid, null, 2009, 09, 25);
            Guid queueEntryGuid = NGUnitTest.DBHelpers.AddQueueEntry(agentInfo, patientGuid, encGuid, Purpose.ExportImmunizationAdministration, orderGuid);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (queueEntryColl.Count > 0)
                {
                    queueEntry = queueEntryColl[0];
                }

                RunAgent();
            }

            // Only the final state is checked here. The sent message, the metrics and the commit
            // flag are not asserted, and `AreEqual` takes the expected value first.
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
        }
    }
}
