/*
 * NUnit tests in which each test configures the immunization-order export agent's options in
 * memory, seeds a patient, a related patient, an encounter, an immunization order and a queue
 * entry, then runs the agent on that entry and asserts the entry's final state. The four routing
 * tests vary only the Systems_To_Send and Location_To_Send lists. Across them, only Pennsylvania
 * paired with Main Office ends Successful, and every other pairing ends Skipped, so an entry is
 * exported only when both filters match. RunAgent takes no arguments, so each test must assign
 * dtl, agentInfo and queueEntry on the shared instance fields before calling it. The ignored test
 * at the end checks PD1 content in a VXU export sent through a different agent.
 */
using System;
using System.Collections;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {

        #region HL7ImmunizationOrderExport test cases

        /// <summary>
        /// Run the agent so v2.5 message should be generated
        /// </summary>
        [Test]
        public void Run_V04_ExportOrder_With_RegistryId_SetTo_TheAvailable_ValueIn_SystemsToSend_And_LocationToExport_Option()
        {
            // The DTL name and the agent settings reach RunAgent only through these instance
            // fields, so both are assigned before anything else; a test that skipped this would
            // run with whatever a previous test left behind.
            this.dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            // All option assignments from here down to IMM_ALWAYS_SEND_PD1 are identical in the
            // four routing tests, so a change to the shared configuration has to be repeated in
            // each of them.
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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

            // Systems_To_Send takes a list wrapped in an NGValue. This test pairs the single name
            // Pennsylvania with the Main Office location, and it is the only combination of the
            // four that is expected to export.
            ArrayList systemsToSend = new ArrayList { "Pennsylvania" };
            agentInfo.Options["Systems_To_Send"] = new NGValue(systemsToSend);

            // Location_To_Send stores location ids as strings, so the id looked up by location
            // name is converted with ToString before it goes into the list.
            ArrayList locationToSend = new ArrayList { DBHelpers.GetLocationID("Main Office").ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationToSend);

            // Lists the segments the VXUV04 option enables for the outgoing message. The order of
            // MSH, PID, PV1 and RXA here matches the order used in the other routing tests.
            ArrayList segmentsToIncludeV04 = new ArrayList { "MSH", "PID", "PV1", "RXA" };


            agentInfo.Options["VXUV04"] = new NGValue(segmentsToIncludeV04); // with VXU_V04 fields
            // Both records go through the same patient helper with the shared last name; the
            // second one exists only to be the relative in the relationship added next.
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            // The relative's id is passed before the patient's id, with the relationship code "19"
            // used unchanged in every test in this file.
            DBHelpers.AddRelationship(agentInfo, relativeId, patientId, "19");

            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The order is tied to the encounter just created and to the class-level registryID.
            // None of these tests assign registryID, so the order data is the same in all four
            // tests and only the two filter lists change the outcome.
            var immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            // The queue entry is what the agent processes. Its purpose marks it as an outgoing
            // immunization order, and it carries the new order's id so that the agent can find the
            // order.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_V2_IMMUNIZATION_ORDER_OUT,
                                          immunizationOrderId);

            // The client is created and disposed around the agent run, so it is released even if
            // RunAgent throws.
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {

                // The collection is loaded by the queue id returned above, so at most the entry
                // created by this test is expected in it.
                var queue = new QueueEntryCollection(this.agentInfo, queueId);

                // If the collection comes back empty, queueEntry is not reassigned, and the
                // assertion below reads whatever that field already held.
                if (queue.Count > 0)
                    this.queueEntry = queue[0];

                // Processes the entry held in this.queueEntry using the DTL and options set above.
                this.RunAgent();
            }

            // The state is compared against the enum member's name as a string. It is read from
            // the same object that was loaded before the run, so the check reflects the result
            // only if the run updates that instance.
            Assert.AreEqual(QueueEntryState.State.Successful.ToString(), this.queueEntry.State);
        }

        /// <summary>
        /// Neither filter matches in this case: the system is PASIIS and the location is Anderson
        /// Internal Medicine, so the entry is expected to be Skipped instead of exported.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrder_With_RegistryId_Set_To_The_ValueNotIn_SystemsToSend_And_LocationToSend_Option()
        {

            // Uses the same DTL and agent as the first routing test, so the only inputs that
            // differ are the two option lists set further down.
            this.dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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

            // PASIIS replaces Pennsylvania, the one system name that leads to a successful export
            // in these tests.
            ArrayList systemsToSend = new ArrayList { "PASIIS" };
            agentInfo.Options["Systems_To_Send"] = new NGValue(systemsToSend);

            // The location id comes from Anderson Internal Medicine rather than Main Office, so
            // the location filter does not match either.
            ArrayList locationToSend = new ArrayList { DBHelpers.GetLocationID("Anderson Internal Medicine").ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationToSend);

            ArrayList segmentsToIncludeV04 = new ArrayList { "MSH", "PID", "PV1", "RXA" };


            agentInfo.Options["VXUV04"] = new NGValue(segmentsToIncludeV04); // with VXU_V04 fields
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relativeId, patientId, "19");

            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The order is seeded exactly as in the successful test, so the Skipped result below
            // comes from the filters and not from the data.
            var immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_V2_IMMUNIZATION_ORDER_OUT,
                                          immunizationOrderId);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {

                // Same load-and-run sequence as in the first test; the queue id is specific to the
                // entry created just above.
                var queue = new QueueEntryCollection(this.agentInfo, queueId);

                if (queue.Count > 0)
                    this.queueEntry = queue[0];

                this.RunAgent();
            }

            // Skipped is expected when both filters exclude the entry.
            Assert.AreEqual(QueueEntryState.State.Skipped.ToString(), this.queueEntry.State);

        }

        /// <summary>
        /// The location matches (Main Office) but the system list does not, and the expected state
        /// is still Skipped, so a location match alone is not enough to export.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrder_With_RegistryId_SetTo_TheAvailable_ValueNotIn_SystemsToSend_But_In_LocationToExport_Option()
        {
            this.dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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

            // With PASIIS as the only entry, the system filter fails even though the location
            // below is the one that succeeds in the first test.
            ArrayList systemsToSend = new ArrayList { "PASIIS" };
            agentInfo.Options["Systems_To_Send"] = new NGValue(systemsToSend);

            // Main Office is the same location as in the successful test, so the system list is
            // the only difference between the two tests.
            ArrayList locationToSend = new ArrayList { DBHelpers.GetLocationID("Main Office").ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationToSend);

            ArrayList segmentsToIncludeV04 = new ArrayList { "MSH", "PID", "PV1", "RXA" };


            agentInfo.Options["VXUV04"] = new NGValue(segmentsToIncludeV04); // with VXU_V04 fields
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relativeId, patientId, "19");

            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // Identical order data again, which keeps the system list as the only variable against
            // the first test.
            var immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_V2_IMMUNIZATION_ORDER_OUT,
                                          immunizationOrderId);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {

                var queue = new QueueEntryCollection(this.agentInfo, queueId);

                if (queue.Count > 0)
                    this.queueEntry = queue[0];

                // The agent runs on the entry loaded just above; if the load found nothing, the
                // assertion reads the previously held queueEntry.
                this.RunAgent();
            }

            // The system mismatch alone is enough to end in Skipped.
            Assert.AreEqual(QueueEntryState.State.Skipped.ToString(), this.queueEntry.State);

        }

        /// <summary>
        /// The reverse of the previous case: the system name matches and the location does not, and
        /// the result is again Skipped, so the system filter alone is not sufficient either.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrder_With_RegistryId_SetTo_TheAvailable_ValueIn_SystemsToSend_And_NotIn_LocationToExport_Option()
        {
            this.dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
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

            // Pennsylvania is the matching system, the same as in the successful test.
            ArrayList systemsToSend = new ArrayList { "Pennsylvania" };
            agentInfo.Options["Systems_To_Send"] = new NGValue(systemsToSend);

            // Anderson Internal Medicine is the location that fails to match, so the location
            // filter alone decides the outcome here.
            ArrayList locationToSend = new ArrayList { DBHelpers.GetLocationID("Anderson Internal Medicine").ToString() };
            agentInfo.Options["Location_To_Send"] = new NGValue(locationToSend);

            ArrayList segmentsToIncludeV04 = new ArrayList { "MSH", "PID", "PV1", "RXA" };


            agentInfo.Options["VXUV04"] = new NGValue(segmentsToIncludeV04); // with VXU_V04 fields
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relativeId, patientId, "19");

            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // Same order data as in the other three tests, so any difference in outcome comes from
            // the two option lists.
            var immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_V2_IMMUNIZATION_ORDER_OUT,
                                          immunizationOrderId);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {

                var queue = new QueueEntryCollection(this.agentInfo, queueId);

                if (queue.Count > 0)
                    this.queueEntry = queue[0];

                // Runs the agent on the loaded entry, as in the other routing tests.
                this.RunAgent();
            }

            // Skipped confirms that a location mismatch blocks export even when the system
            // matches.
            Assert.AreEqual(QueueEntryState.State.Skipped.ToString(), this.queueEntry.State);

        }

        #endregion

        #region for agent VXUV04
        /// <summary>
        /// Marked [Ignore], so NUnit does not run it. It uses a different agent from the routing
        /// tests and does not set dtl, so RunAgent sees whatever DTL value the field already holds.
        /// </summary>
        [Ignore]
        public void Run_V04_New()
        {
            // Loads the HTTP-format immunization export agent rather than the order export agent,
            // so none of the routing options set above apply here.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_ImmunizationExport_HTTP_Format");
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            // The practice option here is the default practice rather than cross reference, and
            // the sending facility option is set explicitly instead of taking the practice id from
            // the MSH sending facility.
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Sending_Facility"] = NGValue_UniqueFaciltiyID;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            //set the segments should be included when agent transfered to VXU_V04
            ArrayList setsToIncludeV04 = new ArrayList();
            // Unlike the routing tests, this list includes PD1, NK1 and RXR. The final assertion
            // depends on PD1 being included, so that segment must be written for the check to find
            // it.
            setsToIncludeV04.Add("MSH");
            setsToIncludeV04.Add("PID");
            setsToIncludeV04.Add("PD1");
            setsToIncludeV04.Add("NK1");
            setsToIncludeV04.Add("PV1");
            setsToIncludeV04.Add("RXA");
            setsToIncludeV04.Add("RXR");
            agentInfo.Options["VXUV04"] = new NGValue(setsToIncludeV04);
            // RXR is exported when either the route or the site has a value, which is wider than
            // the route-only condition used in the routing tests.
            agentInfo.Options["RXR_Segment_Export_Condition"] = NGValue_WhenEitherRouteOrSiteHasValue;


            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04_New", false);
            var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            // The relationship is added with the same "19" code as above; NK1 is in the segment
            // list, so the relative record is available to the export.
            DBHelpers.AddRelationship(agentInfo, relativeId, patientId, "19");
            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // Creates an immunization with the helper's default data, passing "ORD" and an empty
            // string, rather than creating an immunization order as the routing tests do.
            var immunizationId = DBHelpers.AddImmunizationDefaultInfo(agentInfo, patientId, encounterId, "ORD", "");

            // The purpose is VXU updates rather than immunization order out, so this entry goes
            // through the VXU export path for the immunization id returned above.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_V2_VXU_UPDATES,
                                          immunizationId);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {

                var queue = new QueueEntryCollection(this.agentInfo, queueId);

                if (queue.Count > 0)
                    this.queueEntry = queue[0];

                this.RunAgent();
            }
            // Checks only the entry's state; the next assertion reads the first captured outgoing
            // message and would throw if no message had been captured. IndexOf returns -1 when the
            // text is absent, so the check passes only when the PD1 prefix appears somewhere in
            // that message.
            Assert.AreEqual(QueueEntryState.State.Successful.ToString(), this.queueEntry.State);

            // value is in mapped from PD1-15.2
            Assert.That(messageSentList[0].IndexOf("PD1||||Intrf_UnitTests_1234^UnitTests^Interfaces^Test"), Is.GreaterThan(-1));
           

        }
        #endregion

    }
}
