/*
 * Tests for the immunization export agents of the HL7 export test fixture. Each test sets up
 * `agentInfo` with options and seeds the database with a patient, an encounter, an order and a
 * queue entry. It then loads that entry into the shared `queueEntry` field and calls `RunAgent`.
 * Afterwards it checks the entry's state, the raw text captured in `messageSentList`, the success
 * metric and the `commitCalled` flag. The order-based tests differ mainly in their insurance setup
 * and in the IN1/IN2 segments they expect in the outbound message.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Hie.TestFramework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {    
        /// <summary>
        /// NUnit skips this method because of `Ignore`. It checks that a template-based
        /// immunization export restricted by `Location_To_Send` ends with the queue entry in the
        /// `Acknowledged` state.
        /// </summary>
        [Ignore]
        public void Run_V04_TemplateBased_Location_to_Send()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; //no skip
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;

            // The `VXUV04` option is given as a list of segment names wrapped in an `NGValue`.
            // This list includes PD1, NK1, ORC and RXR, which the order-based tests below leave
            // out.
            ArrayList elements = new ArrayList() { "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR" };
            agentInfo.Options["VXUV04"] = new NGValue(elements);

            // `Location_To_Send` takes a list of location ids as strings. Here it holds only the
            // alternate location id from `DBHelpers`.
            ArrayList locationID = new ArrayList() { DBHelpers.AlternateLocationId.ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationID);

            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);   
            // The returned key becomes the referenced record of the queue entry. That entry is
            // deposited with `Purpose.VxGiven`, not `VxOrder`.
            Guid OrderPKey = DBHelpers.AddImmunizationDefaultInfo(agentInfo, patientGuid, encounterGuid, "ORD","");
            Guid QEDepositPKey = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.VxGiven, OrderPKey, null);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The collection is loaded by the deposit key just created. If it comes back
                // empty, `queueEntry` keeps whatever value it already had, and the final assertion
                // reads that value.
                QueueEntryCollection qEntries = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, QEDepositPKey);
                if (qEntries.Count > 0)
                {
                    queueEntry = qEntries[0];
                }

                // `RunAgent` runs inside the using block, so the database client is disposed only
                // after the agent has finished.
                RunAgent();
            }

            // The state is stored as a string, so the assertion compares it with the enum member's
            // name.
            Assert.AreEqual(QueueEntryState.State.Acknowledged.ToString(), queueEntry.State);
        }
        
        #region Order based Outbound HL7 2.3 test cases

        [Test]
        public void Run_V04_OrderBased_Defaults()
        {
            // `dtl` names the order export transformation type used for this run. All three
            // order-based tests set the same value.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; // 0 => no need to skip
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_3;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            // Vaccines are configured to be sent individually rather than grouped in one message.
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
            
            // Only MSH, PID, PV1 and RXA are listed, so this baseline expects no insurance
            // segments.
            ArrayList elements = new ArrayList() { "MSH", "PID", "PV1", "RXA" };
            agentInfo.Options["VXUV04"] = new NGValue(elements);
            
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            // A second patient is created only so it can be linked to the main patient as a
            // relationship. The next call passes relationship code "19" with the related patient
            // first and the main patient second.
            Guid patientGuidRelationship = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, patientGuidRelationship, patientGuid, "19");

            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);

            // The order is dated 2009-09-25 and tagged with `registryID`. Its key links the queue
            // entry to this order.
            Guid OrderPKey = DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encounterGuid, registryID, 2009, 9, 25);

            // `Purpose.VxOrder` marks the queue entry as order-based. The template test instead
            // uses `VxGiven`.
            Guid QEDepositPKey = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.VxOrder, OrderPKey, null);

            
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection qEntries = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, QEDepositPKey);
                if (qEntries.Count > 0)
                {
                    queueEntry = qEntries[0];
                
                }
               // The agent processes the loaded queue entry and appends each outgoing message to
               // `messageSentList`.
               RunAgent();
            }

            // A successful order-based export leaves the entry in `Sent`. The ignored template
            // test expects `Acknowledged` instead.
            Assert.AreEqual(QueueEntryState.State.Sent.ToString(), queueEntry.State);
            // `IndexOf` returns -1 when the text is absent, so "greater than -1" asserts that the
            // first sent message contains the CVX 30 / CPT 90371 component string.
            Assert.That(messageSentList[0].IndexOf("|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|"), Is.GreaterThan(-1));

            // Exactly one message is expected to have been counted as a success for this single
            // queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            // `commitCalled` is set when the agent commits through this fixture, so a false value
            // means the run never reached its commit.
            Assert.IsTrue(commitCalled);
        }
    
        [Test]
        public void Run_V04_OrderBased_ExportInsurance_Medicare()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; // 0 => no need to skip
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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
            // `IMM_ALWAYS_SEND_IN1` is turned on here together with adding IN1 and IN2 to the
            // segment list below. The baseline test sets neither.
            agentInfo.Options["IMM_ALWAYS_SEND_IN1"] = NGValue_Bool_True;
 
            ArrayList elements = new ArrayList() { "MSH", "PID", "PV1", "IN1", "IN2", "RXA" };
            agentInfo.Options["VXUV04"] = new NGValue(elements);
            
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid patientGuidRelationship = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, patientGuidRelationship, patientGuid, "19");

            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);
            // The `claim_type` cross-reference from "MB" to "Medicare" is made sure to exist
            // before the payer is added. The Medicaid test does the same with "MC".
            DBHelpers.EnsureCodeXrefExists(agentInfo, "claim_type", "MB", "Medicare");
            DBHelpers.AddPayerMedicare(agentInfo);
            Guid OrderPKey = DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encounterGuid, registryID, 2009, 9, 25);

            Guid QEDepositPKey = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.VxOrder, OrderPKey, null);
            // Insurance for the "UnitTests Medicare" payer is attached to the order after the
            // queue entry has already been deposited. The Medicaid test attaches it before
            // depositing.
            DBHelpers.AddInsuranceToAnOrder(agentInfo, patientGuid, "UnitTests Medicare", OrderPKey);

            // The payer id is only known once `AddPayerMedicare` has created the payer. That is
            // why `Payer_To_Send` is set here, after seeding, rather than with the other options.
            // It must still be set before `RunAgent`.
            string payerID = DBHelpers.GetPayerID("UnitTests Medicare").ToString();
            ArrayList payer = new ArrayList() { payerID };
            agentInfo.Options["Payer_To_Send"] = new NGValue(payer);

            
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection qEntries = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, QEDepositPKey);
                if (qEntries.Count > 0)
                {
                    queueEntry = qEntries[0];
                
                }
                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Sent.ToString(), queueEntry.State);
            Assert.That(messageSentList[0].IndexOf("|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|"), Is.GreaterThan(-1));
            // The expected IN1 line carries the plan name, address, phone, the effective dates
            // 20070101 and 20771231, and "Medicare" as the plan type.
            Assert.That(messageSentList[0].IndexOf("IN1|1|||UnitTests Medicare|123 Medicare Street^^Horsham^^19040||2155551234|||||20070101|20771231||Medicare|"), Is.GreaterThan(-1));
            // Counting the separators, "DependentPolNbr" sits in IN2-6 (Medicare health insurance
            // card number). In the Medicaid test, two extra empty fields move it to IN2-8
            // (Medicaid case number).
            Assert.That(messageSentList[0].IndexOf("IN2||999999999||||DependentPolNbr|"), Is.GreaterThan(-1));
            // `IndexOf` must be negative, so the message must not contain an IN1 line built with
            // plan id 12345, a NAIC-typed company id and the order date 20090925.
            Assert.That(messageSentList[0].IndexOf("IN1|1|12345|00000^^^NAIC^PRN||||||||||||||||||||||||||20090925"), Is.LessThan(0));

            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            Assert.IsTrue(commitCalled);
        }
        [Test]
        public void Run_V04_OrderBased_ExportInsurance_Medicaid()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; // 0 => no need to skip
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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
            agentInfo.Options["IMM_ALWAYS_SEND_IN1"] = NGValue_Bool_True;

            ArrayList elements = new ArrayList() { "MSH", "PID", "PV1", "IN1", "IN2", "RXA" };
            agentInfo.Options["VXUV04"] = new NGValue(elements);
            
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid patientGuidRelationship = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, patientGuidRelationship, patientGuid, "19");

            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);
            DBHelpers.EnsureCodeXrefExists(agentInfo, "claim_type", "MC", "Medicaid");
            DBHelpers.AddPayerMedicaid(agentInfo);
            Guid OrderPKey = DBHelpers.AddImmunizationOrder(agentInfo, patientGuid, encounterGuid, registryID, 2009, 9, 25);
            
            // Insurance for "UnitTests Medicaid" is linked to the order before the queue entry is
            // deposited. No `Payer_To_Send` option is set in this test.
            DBHelpers.AddInsuranceToAnOrder(agentInfo, patientGuid, "UnitTests Medicaid", OrderPKey);
            Guid QEDepositPKey = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.VxOrder, OrderPKey, null);

            
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection qEntries = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, QEDepositPKey);
                if (qEntries.Count > 0)
                {
                    queueEntry = qEntries[0];
                
                }
               RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Sent.ToString(), queueEntry.State);
            Assert.That(messageSentList[0].IndexOf("|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|"), Is.GreaterThan(-1));
            // The expected IN1 matches the Medicare case field for field, except for the plan
            // name, the street and "Medicaid" as the plan type.
            Assert.That(messageSentList[0].IndexOf("IN1|1|||UnitTests Medicaid|123 Medicaid Street^^Horsham^^19040||2155551234|||||20070101|20771231||Medicaid|"), Is.GreaterThan(-1));
            // The value 999999999 is still in IN2-2, but "DependentPolNbr" is expected two fields
            // later than in the Medicare test.
            Assert.That(messageSentList[0].IndexOf("IN2||999999999||||||DependentPolNbr|"), Is.GreaterThan(-1));
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            Assert.IsTrue(commitCalled);
        }

        #endregion      
    }
}
