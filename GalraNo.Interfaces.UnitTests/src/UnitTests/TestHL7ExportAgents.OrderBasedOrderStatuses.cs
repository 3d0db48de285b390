/*
 * Tests the order-based immunization HL7 export for several combinations of order status and
 * vaccine status. Each test follows the same sequence. It configures the export agent's options,
 * then seeds a patient, a related person, an encounter, an immunization order and a queue entry
 * that points at that order. It then loads that queue entry into the shared queueEntry field and
 * calls RunAgent. Afterwards it reads state that the run leaves in fields of this partial class:
 * the queue entry state, the text in messageSentList[0], the agent's success count and the
 * commitCalled flag. The expected RXA segment strings are the only thing that differs between the
 * tests' assertions.
 */
#region Namespaces

using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;

using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using Rhino.Mocks;


#endregion

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        
        #region Production Tests
        /// <summary>
        /// The order has a refused vaccine, and vaccines are grouped individually. The test checks
        /// that the single RXA segment is exported with the refused-vaccine shape, not the
        /// administered one.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_OrderCompletedVaccinesRefused()
        {
            // dtl and agentInfo are instance fields shared with RunAgent, so both must be assigned
            // before RunAgent is called further down.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";

            // Every option below is written through an InstanceMgr cast, so agentInfo must be an
            // InstanceMgr or the cast throws InvalidCastException. Each test writes the full
            // option set itself rather than relying on values left by an earlier test.
            agentInfo = Helpers.InitExistingAgent(IConstants.UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            ((InstanceMgr)agentInfo).Options["External_System_Name"] = NGValue_Pennsylvania;
            ((InstanceMgr)agentInfo).Options["Interface_User_Id"] = NGValue_Int_0;
            ((InstanceMgr)agentInfo).Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            ((InstanceMgr)agentInfo).Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["Practice_Options"] = NGValue_CrossReference;
            ((InstanceMgr)agentInfo).Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            ((InstanceMgr)agentInfo).Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            ((InstanceMgr)agentInfo).Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            ((InstanceMgr)agentInfo).Options["HL7_Version"] = NGValue_2_3;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["GroupVaccinesInMessage"] = new NGValue("Individually");

            ((InstanceMgr)agentInfo).Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            ((InstanceMgr)agentInfo).Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");

            ((InstanceMgr)agentInfo).Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            ((InstanceMgr)agentInfo).Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // The message-type option gets a list of four segment names. The segments asserted
            // below are all RXA, which is one of the four.
            ArrayList allSegs = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            ((InstanceMgr)agentInfo).Options["VXUV04"] = new NGValue(allSegs);
            
            // Two patients are created, and the second one is used only as the related person in
            // AddRelationship. The first name strings differ per test, presumably to keep each
            // test's rows distinguishable.
            Guid patientID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_VaccineRefused");
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_VaccineRefusedRelationship");
            // Arguments are the person first, then the patient, then the relationship code, passed
            // as the literal string shown.
            DBHelpers.AddRelationship(agentInfo, personID, patientID, "19");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, patientID);
            // The returned order ID is passed to AddQueueEntry, so the queue entry refers to
            // exactly this order.
            Guid orderID = DBHelpers.AddImmunizationOrderWithRefusedVaccine(agentInfo, patientID, encounterID);
            // The queue entry ties patient, encounter and order together under the
            // VaccinationImmunization purpose. Its Guid is the only handle used to load it back.
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterID, Purpose.VaccinationImmunization, orderID);
            QueueEntryCollection qeCollection;
            // The client is disposed when the block ends, so RunAgent executes while it is still
            // open. The assertions below run after disposal.
            using (DatabaseClient dbagent = agentInfo.CreateDBClient())
            {
                // The collection is built from the single Guid just inserted, so at most that one
                // entry is expected.
                qeCollection = new QueueEntryCollection(agentInfo, queueEntryGuid);
                // If nothing was loaded, queueEntry keeps whatever value it held before this
                // point, and the State assertion below reads that value instead.
                if (qeCollection.Count > 0)
                    queueEntry = qeCollection[0];
                
                
                // RunAgent processes the queue and fills messageSentList, commitCalled and the
                // agent metrics that the assertions below inspect.
                RunAgent();
            }
            // The state is compared as text, using the enum member name produced by ToString.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            
            // IndexOf returns -1 when the text is absent, so Is.GreaterThan(-1) means "found
            // anywhere" in the first sent message. In this expected segment the unit, lot and
            // manufacturer fields are empty, and it ends with NIP002 followed by RE.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500||||0^Admin^GalraNo|^^^Main Office|||||||^^NIP002||RE"), Is.GreaterThan(-1));

            // Exactly one successful item is expected, matching the one queue entry created above.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // The commitCalled flag must have been set during RunAgent for the test to pass.
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// A cancelled order with three vaccines, grouped ByOrder. All three RXA segments are
        /// expected together in the first message, while the success count still stays at one.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_OrderCancelledAllVaccinesCompleted()
        {
            // Same DTL and agent as the other tests. Only GroupVaccinesInMessage differs from the
            // first test: here it is ByOrder instead of Individually.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";

            agentInfo = Helpers.InitExistingAgent(IConstants.UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            ((InstanceMgr)agentInfo).Options["External_System_Name"] = NGValue_Pennsylvania;
            ((InstanceMgr)agentInfo).Options["Interface_User_Id"] = NGValue_Int_0;
            ((InstanceMgr)agentInfo).Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            ((InstanceMgr)agentInfo).Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["Practice_Options"] = NGValue_CrossReference;
            ((InstanceMgr)agentInfo).Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            ((InstanceMgr)agentInfo).Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            ((InstanceMgr)agentInfo).Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            ((InstanceMgr)agentInfo).Options["HL7_Version"] = NGValue_2_3;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["GroupVaccinesInMessage"] = new NGValue("ByOrder");

            ((InstanceMgr)agentInfo).Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            ((InstanceMgr)agentInfo).Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");

            ((InstanceMgr)agentInfo).Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            ((InstanceMgr)agentInfo).Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // Same four-segment list as the first test, so the test relies on RXA output rather
            // than on other segments.
            ArrayList allSegs = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            ((InstanceMgr)agentInfo).Options["VXUV04"] = new NGValue(allSegs);
            
            // The patient name strings are unique to this test and serve only as seed data.
            Guid patientID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_OrderCancelledAllVaccinesCP");
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_OrderCA_AllVaccinesCPRelationship");
            DBHelpers.AddRelationship(agentInfo, personID, patientID, "19");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, patientID);
            // This helper creates the cancelled order with three vaccines whose RXA lines are
            // asserted below.
            Guid orderID = DBHelpers.AddCancelledImmunizationOrderThreeVaccinesSendAll(agentInfo, patientID, encounterID);
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterID, Purpose.VaccinationImmunization, orderID);
            QueueEntryCollection qeCollection;
            // The same load-then-run pattern as the first test applies. queueEntry must be
            // assigned before RunAgent.
            using (DatabaseClient dbagent = agentInfo.CreateDBClient())
            {
                qeCollection = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (qeCollection.Count > 0)
                    queueEntry = qeCollection[0];
                
                
                // Sends the cancelled order. ByOrder grouping means its vaccines are expected in
                // one message rather than one message each.
                RunAgent();
            }
            // A cancelled order is still expected to leave the queue entry in the Complete state.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            
            // Unlike the refused case in the first test, this segment carries unit, comment, lot,
            // expiry and manufacturer fields. It ends with CP and then D.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^hepatitis B immune globulin vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            // Same field shape as the previous expected segment, but for the second vaccine. It
            // also ends with CP and then D.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^diphtheria and tetanus toxoids, adsorbed for pediatric use vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            // The third vaccine's segment ends with PA and then D. The check is a substring
            // search, so the order of the three segments in the message is not verified.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|35^tetanus toxoid, adsorbed^CVX^90703^Tetanus toxoid adsorbed, for intramuscul^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^tetanus toxoid, adsorbed vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||PA|D"), Is.GreaterThan(-1));

            // One success is expected even though three RXA segments were produced, because they
            // all came from one queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // The commitCalled flag must also be true after a cancelled order is processed.
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// A cancelled order whose vaccines have different statuses. Each RXA segment should show
        /// its own vaccine's status while sharing the same trailing D.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_OrderCancelledMixedVaccineStatuses()
        {
            // The setup below matches the other ByOrder test. Only the order-creating helper call
            // differs.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";

            agentInfo = Helpers.InitExistingAgent(IConstants.UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = NGValue_Pennsylvania;
            ((InstanceMgr)agentInfo).Options["Interface_User_Id"] = NGValue_Int_0;
            ((InstanceMgr)agentInfo).Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            ((InstanceMgr)agentInfo).Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["Practice_Options"] = NGValue_CrossReference;
            ((InstanceMgr)agentInfo).Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            ((InstanceMgr)agentInfo).Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            ((InstanceMgr)agentInfo).Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            ((InstanceMgr)agentInfo).Options["HL7_Version"] = NGValue_2_3;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["GroupVaccinesInMessage"] = new NGValue("ByOrder");

            ((InstanceMgr)agentInfo).Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            ((InstanceMgr)agentInfo).Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            
            ((InstanceMgr)agentInfo).Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            ((InstanceMgr)agentInfo).Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            ((InstanceMgr)agentInfo).Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // The segment list is identical in all four tests.
            ArrayList allSegs = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            ((InstanceMgr)agentInfo).Options["VXUV04"] = new NGValue(allSegs);

            // Another distinct pair of seed names, one for the patient and one for the related
            // person.
            Guid patientID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_OrderCancelled_VarStatus" );
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_OrderCancelled_VarStatusRelationship");
            DBHelpers.AddRelationship(agentInfo, personID, patientID, "19");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, patientID);
            // This helper seeds the cancelled order with mixed vaccine statuses that drive the
            // three expected segments below.
            Guid orderID = DBHelpers.AddCancelledImmunizationOrderMixedVaccineStatuses(agentInfo, patientID, encounterID);
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterID, Purpose.VaccinationImmunization, orderID);
            QueueEntryCollection qeCollection;
            using (DatabaseClient dbagent = agentInfo.CreateDBClient())
            {
                // Loads the queue entry by the Guid just inserted, as in the other tests.
                qeCollection = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (qeCollection.Count > 0)
                    queueEntry = qeCollection[0];

                // Runs the export that produces the message searched below.
                RunAgent();
            }
            // Mixed vaccine statuses still produce a queue entry in the Complete state.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);

            // The first vaccine is exported in full and ends with CP and then D, the same as in
            // the all-completed cancelled test.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^hepatitis B immune globulin vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            // The second vaccine takes the refused shape: empty unit, lot and manufacturer fields,
            // NIP002, then RE. Unlike the first test, it also ends with D.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|0.500||||0^Admin^GalraNo|^^^Main Office|||||||^^NIP002||RE|D"), Is.GreaterThan(-1));
            // The third vaccine is exported in full and ends with PA and then D.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|35^tetanus toxoid, adsorbed^CVX^90703^Tetanus toxoid adsorbed, for intramuscul^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^tetanus toxoid, adsorbed vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||PA|D"), Is.GreaterThan(-1));

            // One successful run is expected for the one queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // The commitCalled flag is expected to be true once the run finishes.
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// A partial order with mixed vaccine statuses. The segments end in A instead of D, and one
        /// expected segment must be absent from the message.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_OrderPartialMixedVaccineStatuses()
        {
            // The configuration matches the other ByOrder tests, so only the seeded order differs.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";

            agentInfo = Helpers.InitExistingAgent(IConstants.UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            ((InstanceMgr)agentInfo).Options["External_System_Name"] = NGValue_Pennsylvania;
            ((InstanceMgr)agentInfo).Options["Interface_User_Id"] = NGValue_Int_0;
            ((InstanceMgr)agentInfo).Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            ((InstanceMgr)agentInfo).Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["Practice_Options"] = NGValue_CrossReference;
            ((InstanceMgr)agentInfo).Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            ((InstanceMgr)agentInfo).Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            ((InstanceMgr)agentInfo).Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            ((InstanceMgr)agentInfo).Options["HL7_Version"] = NGValue_2_3;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            ((InstanceMgr)agentInfo).Options["GroupVaccinesInMessage"] = new NGValue("ByOrder");

            ((InstanceMgr)agentInfo).Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            ((InstanceMgr)agentInfo).Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            ((InstanceMgr)agentInfo).Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");

            ((InstanceMgr)agentInfo).Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            ((InstanceMgr)agentInfo).Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            ((InstanceMgr)agentInfo).Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // The same four segment names are configured here as in the other tests.
            ArrayList allSegs = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            ((InstanceMgr)agentInfo).Options["VXUV04"] = new NGValue(allSegs);
            
            // The seed names for this test's patient and its related person.
            Guid patientID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04PartialOrder" );
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04PartialOrderRelationship");
            DBHelpers.AddRelationship(agentInfo, personID, patientID, "19");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, patientID);
            // This helper creates the partial order with mixed vaccine statuses used by the
            // assertions below.
            Guid orderID = DBHelpers.AddPartialImmunizationOrderMixedVaccineStatuses(agentInfo, patientID, encounterID);
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterID, Purpose.VaccinationImmunization, orderID);
            QueueEntryCollection qeCollection;
            using (DatabaseClient dbagent = agentInfo.CreateDBClient())
            {
                // The queue entry is loaded and assigned before the run, as in the other tests.
                qeCollection = new QueueEntryCollection(agentInfo, queueEntryGuid);
                if (qeCollection.Count > 0)
                    queueEntry = qeCollection[0];
                
                // RunAgent fills messageSentList, whose first entry is searched below.
                RunAgent();
            }
            // A partial order also leaves the queue entry in the Complete state.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            
            // The first vaccine ends with CP and then A, where the cancelled-order tests end with
            // D.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^hepatitis B immune globulin vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|A"), Is.GreaterThan(-1));
            // The second vaccine is exported in full and ends with PA and then A.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^diphtheria and tetanus toxoids, adsorbed for pediatric use vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||PA|A"), Is.GreaterThan(-1));
            // Is.LessThan(0) requires IndexOf to return -1, so this exact third-vaccine segment,
            // ending in PA and then A, must not appear in the first message.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|35^tetanus toxoid, adsorbed^CVX^90703^Tetanus toxoid adsorbed, for intramuscul^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^tetanus toxoid, adsorbed vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||PA|A"), Is.LessThan(0));
            
            // One success is expected even though one of the three vaccines' expected segments is
            // absent.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // The commitCalled flag must still be true after the partial order is exported.
            Assert.IsTrue(commitCalled);
        }
        #endregion
      
    }  
}
