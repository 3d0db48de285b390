/*
 * Runs the immunization-order export agent end to end in four NUnit tests. Each test loads the
 * same existing agent, sets its options, and seeds a patient, a related second patient, an
 * encounter and an immunization order through DBHelpers. It then queues one
 * HL7_IMMUNIZATION_ORDER_EXPORT entry for that order, loads that entry into the queueEntry field
 * and calls RunAgent. The assertions then read the entry's state, messageSentList, the agent's
 * success count and the commitCalled flag. The tests differ in how vaccines are grouped into
 * messages, the HL7 version, the exported segment list, and whether one vaccine or the whole order
 * is marked deleted.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents: TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Groups vaccines "Individually" and inspects messageSentList[1], so the run must produce
        /// at least two messages or the indexer throws before any content check runs.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_MultipleVaccines()
        {
            // dtl is a field of the class, so each test sets it again instead of relying on a
            // value left by an earlier test.
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            // agentInfo is reassigned before any option is set, so every option below applies to
            // this test's agent object.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            // With "Individually" grouping, the assertions look at the second sent message instead
            // of the first.
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["AdministeredAtLocationOption"] = NGValue_LocationName;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            agentInfo.Options["IMM_USE_CONSENT_OPTIONS"] = NGValue_Bool_False;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            // IMM_ALWAYS_SEND_PD1 is true here, and REMOVE_UNSUPPORTED_FIELDS_FROM_PD1 is set
            // below. Together they set up the final content check, which expects a PD1 carrying
            // the provider id and location GUID to be absent.
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_True;
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");
            agentInfo.Options["REMOVE_UNSUPPORTED_FIELDS_FROM_PD1"] = NGValue_Bool_True;
            // VXUV04 takes the list of segment names to export. This list includes PD1, NK1, ORC,
            // RXR and OBX, so the OBX and PD1 checks have segments to inspect.
            ArrayList VXU_Exportlist = new ArrayList { "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX" };
            agentInfo.Options["VXUV04"] = new NGValue(VXU_Exportlist);

            // Two patients share the same last name. AddRelationship links the second to the first
            // with code "19" before the encounter is added.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relationshipId, patientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The OBX assertion below expects a vaccine-type observation with set id 3 for CVX 28
            // in the second message.
            Guid immOrderId = DBHelpers.AddImmunizationOrderThreeVaccinesSendAll(agentInfo, patientId, encounterId);
            // The queued entry references the patient, the encounter and the order id, and Q1 is
            // then used to read that same entry back.
            Guid Q1 = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_IMMUNIZATION_ORDER_EXPORT, immOrderId);
            string log;
            // RunAgent is called inside this block, so the database client is disposed only after
            // the run returns.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // If the collection is empty, queueEntry keeps whatever the field already held.
                // The state assertion would then read a stale entry, or fail on null.
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, Q1);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }
            // The log summary is read after the run and appended to the assertion messages, so a
            // failure shows what the agent recorded.
            log = Helpers.GetLogEntriesSummary(agentInfo);
            // All four tests expect the entry to end in the Available state after processing.
            Assert.AreEqual(QueueEntryState.State.Available.ToString(), queueEntry.State, log);
            Assert.IsTrue(messageSentList[1].Contains("OBX|3|CE|30956-7^vaccine type^LN|3|28^diphtheria and tetanus toxoids, adsorbed for pediatric use^CVX||||||F"), "'OBX|3|CE|30956-7^vaccine type^LN|3|28^diphtheria and tetanus toxoids, adsorbed for pediatric use^CVX||||||F' not in 2nd message sent. " + log);
            Assert.IsFalse(messageSentList[1].Contains("PD1|||^^b093d562-0410-4668-81d5-fb4c1e7e47f2|123456789^UnitTests^Interfaces^Test"), "The message contained information for the PD1 with the provider id and location and should have been removed. " + log);
            // The run must also have reached a commit, which is recorded in the commitCalled
            // field.
            Assert.True(commitCalled, "Commit Was Not Called.");
        }

        /// <summary>
        /// Groups vaccines ByPatient and uses an order from the SendTwo helper. Only the first
        /// message is inspected, and the agent must report exactly one success.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_HandleEmptyStatus()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            // ByPatient grouping is why both vaccine checks below look in messageSentList[0].
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("ByPatient");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["AdministeredAtLocationOption"] = NGValue_LocationName;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_False;
            agentInfo.Options["IMM_USE_CONSENT_OPTIONS"] = NGValue_Bool_False;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            // Unlike the first test, PD1 is not forced here and REMOVE_UNSUPPORTED_FIELDS_FROM_PD1
            // is not set.
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;
            ArrayList VXU_Exportlist = new ArrayList { "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX" };
            agentInfo.Options["VXUV04"] = new NGValue(VXU_Exportlist);

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relationshipId, patientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The assertions expect CVX 30 and CVX 28 from this order to both appear in the first
            // message.
            Guid immOrderId = DBHelpers.AddImmunizationOrderThreeVaccinesSendTwo(agentInfo, patientId, encounterId);
            Guid Q1 = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_IMMUNIZATION_ORDER_EXPORT, immOrderId);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, Q1);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Available.ToString(), queueEntry.State);
            // IndexOf greater than -1 only proves the substring is present. Neither check tests
            // the order of segments or that any other vaccine is absent.
            Assert.That(messageSentList[0].IndexOf("|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|"), Is.GreaterThan(-1));
            // A SuccessCount of 1 is expected even though two vaccines are checked, which matches
            // the single queued entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Uses HL7 2.3 and a minimal segment list, and expects three RXA segments from the order
        /// in the first message. Two of them end with action code A and one ends with D.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_SendThreeVaccinesTwoAddOneDelete()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            // HL7 2.3 here versus 2.5 in the first two tests. The facility name and id options
            // take the place of AdministeredAtLocationOption, and IMM_USE_CONSENT_OPTIONS is not
            // set.
            agentInfo.Options["HL7_Version"] = NGValue_2_3;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("ByPatient");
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
            // Only MSH, PID, PV1 and RXA are exported, so the assertions match whole RXA segments
            // and no OBX or PD1 content.
            ArrayList VXU_Exportlist = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            agentInfo.Options["VXUV04"] = new NGValue(VXU_Exportlist);

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relationshipId, patientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // registryID is a field of the class passed through to the helper. The assertions
            // expect the tetanus toxoid (CVX 35) RXA from this order to end in D.
            Guid immOrderId = DBHelpers.CreateImmunizationOrderWithOneDeletedVaccine(agentInfo, patientId, encounterId, registryID);
            Guid Q1 = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_IMMUNIZATION_ORDER_EXPORT, immOrderId);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, Q1);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Available.ToString(), queueEntry.State);
            //this vaccine has a concentration of 0.500 but should still be sent even though it is deleted
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^hepatitis B immune globulin vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|A"), Is.GreaterThan(-1));
            // The last RXA field is the HL7 action code: A for the two live vaccines and D for the
            // deleted one. Everything else is identical across the three segments, including the
            // 0.500 ml amount, lot, expiry and manufacturer.
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^diphtheria and tetanus toxoids, adsorbed for pediatric use vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|A"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|35^tetanus toxoid, adsorbed^CVX^90703^Tetanus toxoid adsorbed, for intramuscul^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^tetanus toxoid, adsorbed vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            // One queue entry yields one success, even though the message carries both additions
            // and a deletion.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Reuses the one-deleted-vaccine order, then marks the whole order deleted and groups
        /// ByOrder. Every RXA is expected with action code D.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_EntireOrderDeletedButNotAllVaccines()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_3;
            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
            // ByOrder grouping and the MarkImmunizationOrderDeleted call are the only setup
            // differences from the previous test.
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("ByOrder");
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
            ArrayList VXU_Exportlist = new ArrayList { "MSH", "PID", "PV1", "RXA" };
            agentInfo.Options["VXUV04"] = new NGValue(VXU_Exportlist);

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relationshipId, patientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid immOrderId = DBHelpers.CreateImmunizationOrderWithOneDeletedVaccine(agentInfo, patientId, encounterId, registryID);
            // The order is marked deleted after it is created and before it is queued. With that
            // change, the two RXA segments that ended in A in the previous test are expected to
            // end in D here.
            DBHelpers.MarkImmunizationOrderDeleted(immOrderId);
            Guid Q1 = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.HL7_IMMUNIZATION_ORDER_EXPORT, immOrderId);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, Q1);
                if (queueEntries.Count > 0)
                    queueEntry = queueEntries[0];
                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Available.ToString(), queueEntry.State);
            //the messages were sent even though the immunization order was deleted
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^hepatitis B immune globulin vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|28^diphtheria and tetanus toxoids, adsorbed^CVX^90702^Diphtheria and tetanus toxoids (DT) adso^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^diphtheria and tetanus toxoids, adsorbed for pediatric use vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("RXA|0|1|20090925|20090925|35^tetanus toxoid, adsorbed^CVX^90703^Tetanus toxoid adsorbed, for intramuscul^CPT|0.500|ml^milliliter^NDC_MEASURE||00^New immunization record^NIP001~^tetanus toxoid, adsorbed vaccine comment|0^Admin^GalraNo|^^^Main Office||A1||Lot79|20110925100000|M666^Merck^MVX|||CP|D"), Is.GreaterThan(-1));
            // The deleted order still counts as one success for its single queue entry, and a
            // commit is still required.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }
    }
}
