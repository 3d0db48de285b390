/*
 * Exercises the immunization order export agent end to end against a database. Each test sets
 * agent options, a coding-system table and a segment list. It then seeds a patient, a related
 * patient, an encounter, an immunization order and a queue entry, loads that entry, runs the agent
 * and checks the entry's final state, the captured outgoing messages and the commit flag. One test
 * exports nine completed orders in turn and checks that each carries its HL7 information-source
 * code from the NIP001 table. The other two cover EXPORT_MINORS_ONLY and a refused order. The
 * tests share the class fields dtl, agentInfo, queueEntry, messageSentList and commitCalled, so
 * dtl, agentInfo and queueEntry must be set before RunAgent.
 */
#region using
using System;
using System.Collections;
using System.Collections.Generic;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.EMR.Lab.Common;

using NUnit.Framework;

using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
#endregion

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		#region Methods (3)

		// Public Methods (3) 
        [Test]
		public void Run_V04_OrderBased_AllCompletedReasons()
		{
			// The class field dtl is set first so that it names the HL7 immunization order export
			// type before the agent runs.
			dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
			
			// A fresh agentInfo is built here and every option below is written into its Options
			// dictionary, so no option set by another test carries over into this one.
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
			// The placer and filler order number options choose which stored immunization
			// identifiers go into the ORC segment.
			agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
			agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            // Because vaccines are grouped Individually, each queued order produces its own
            // message. The assertions below depend on this, since they index messageSentList by
            // the order in which the entries were run.
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            // With EXPORT_MINORS_ONLY off, the patients created below are exported whatever their
            // age. The ExportMinorsOnly test turns this option on and expects a different outcome.
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            // With this RXR condition the RXR segment is written only when both route and site
            // have a value, even though RXR is also in the segment list below.
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

			// Hashtable.Add throws on a duplicate key, so each coding-system name can appear only
			// once in this table.
			Hashtable codingSystems = new Hashtable();
			codingSystems.Add("ImmunizationAdministeredAtLocation", "PHIS");
            codingSystems.Add("ProviderIdentifierAssigningAuthority", "NPI");
            codingSystems.Add("ProviderIdentifierTypeCode", "NPI");
            codingSystems.Add("ImmunizationAdministeredUnits", "UCUM");
			codingSystems.Add("ImmunizationManufacturer", "MVX");
            codingSystems.Add("Race", "HL70005");
			// The table is wrapped in an NGValue and stored as one option, CODING_SYSTEM_STRINGS.
			agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSystems);

			// Segment names for the VXU^V04 message, stored as a list under the VXUV04 option key.
			ArrayList exportElements = new ArrayList();
			exportElements.Add("MSH");
			exportElements.Add("PID");
			exportElements.Add("PD1");
			exportElements.Add("NK1");
			exportElements.Add("PV1");
			exportElements.Add("ORC");
			exportElements.Add("RXA");
			exportElements.Add("RXR");
			exportElements.Add("OBX");
			agentInfo.Options["VXUV04"] = new NGValue(exportElements);

			// The last argument to AddPatient is false for both patients, and the second patient
			// exists only to be linked by the relationship added next.
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipPatientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            // The relationship is added with relationshipPatientId first and patientId second,
            // using the code "19".
            DBHelpers.AddRelationship(agentInfo, relationshipPatientId, patientId, "19");
			Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			// This first order uses the AdministeredHere source with status Completed and the
			// shared registryID. The first message is expected to carry information-source code
			// 00.
			Guid immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.AdministeredHere, "Completed", registryID);
			// The queue entry links patient, encounter and order under the ExportImmunizationOrder
			// purpose. Its id is used to load the entry back before the agent runs.
			Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            List<QueueEntry> queueEntryCollection;
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // Only the entry whose id was just returned is loaded. Element 0 becomes the
                // shared queueEntry that the agent run and the assertions use.
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    // The state assertion after RunAgent reads queueEntry, so it relies on this
                    // lookup finding the entry just queued. If the lookup found nothing,
                    // queueEntry would still hold whatever it held before.
                    queueEntry = queueEntryCollection[0];
                }
                // The agent runs inside the client's using block, so the client is disposed only
                // after processing ends.
                RunAgent();
            }
			// The entry's State is a string, so it is compared with the enum name of
			// QueueEntryState.State.Success.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // Index 0 holds the first message sent. IndexOf returns -1 when the coded element
            // identifier^text^NIP001 is absent, so any value above -1 means the code for an order
            // administered here is present.
            Assert.That(messageSentList[0].IndexOf("00^New immunization record^NIP001"), Is.GreaterThan(-1));

            // VaccinesGivenElsewhere Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.VaccinesGivenElsewhere, "Completed", registryID);
            // The same patient and encounter are reused for every order in this test, so each new
            // entry differs only in its order and vaccine source.
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the second run the message is at index 1, and the VaccinesGivenElsewhere
            // source must map to code 01.
            Assert.That(messageSentList[1].IndexOf("01^Historical information - source unspecified^NIP001"), Is.GreaterThan(-1));

            // OtherProvider Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.OtherProvider, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the third run the message is at index 2, and the OtherProvider source must map
            // to code 02.
            Assert.That(messageSentList[2].IndexOf("02^Historical information - from other provider^NIP001"), Is.GreaterThan(-1));

            // WrittenRecordListeningToParent Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.WrittenRecordListeningToParent, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the fourth run the message is at index 3, and the
            // WrittenRecordListeningToParent source must map to code 03.
            Assert.That(messageSentList[3].IndexOf("03^Historical information - from parent's written record^NIP001"), Is.GreaterThan(-1));

            // MotherRecall Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.MotherRecall, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the fifth run the message is at index 4, and the MotherRecall source must map
            // to code 04.
            Assert.That(messageSentList[4].IndexOf("04^Historical information - from parent's recall^NIP001"), Is.GreaterThan(-1));

            // OtherRegistry Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.OtherRegistry, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the sixth run the message is at index 5, and the OtherRegistry source must map
            // to code 05.
            Assert.That(messageSentList[5].IndexOf("05^Historical information - from other registry^NIP001"), Is.GreaterThan(-1));

            // BirthRecord Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.BirthRecord, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the seventh run the message is at index 6, and the BirthRecord source must map
            // to code 06.
            Assert.That(messageSentList[6].IndexOf("06^Historical information - from birth certificate^NIP001"), Is.GreaterThan(-1));

            // SchoolRecord Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.SchoolRecord, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the eighth run the message is at index 7, and the SchoolRecord source must map
            // to code 07.
            Assert.That(messageSentList[7].IndexOf("07^Historical information - from school record^NIP001"), Is.GreaterThan(-1));

            // PublicAgency Reason added when GroupVaccinesInMessage = Individually
            immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.PublicAgency, "Completed", registryID);
            queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // After the ninth run the message is at index 8, and the PublicAgency source must map
            // to code 08.
            Assert.That(messageSentList[8].IndexOf("08^Historical information - from public agency^NIP001"), Is.GreaterThan(-1));
            
			// The metrics build up on the one agentInfo across all runs. Nine sources give nine
			// runs, and all nine must count as successes.
			Assert.AreEqual(9, agentInfo.AgentMetrics.SuccessCount);
			// commitCalled has to be true by the end of the test; it is checked only once, after
			// all nine runs.
			Assert.IsTrue(commitCalled);
		}
				
		/// <summary>
		/// This test checks the EXPORT_MINORS_ONLY path. It sets fewer options than the other two
		/// tests and does not set GroupVaccinesInMessage, SEND_LOCATION_IN_MSH or
		/// IMM_ALWAYS_SEND_PD1.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_ExportMinorsOnly()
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
			agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
			agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            // Minor-only export is turned on here with NGValue_Yes, where the other tests use
            // NGValue_Bool_False for this option.
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Yes;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;

			// The order and queue entry below are created for this first patient, named
			// parentPatientId.
			Guid parentPatientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);

            // This RXR option is set after the first patient is created, but the agent reads
            // options only when RunAgent is called, so the earlier position of this line does not
            // change the outcome.
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
			Hashtable codingSystems = new Hashtable();
			codingSystems.Add("ImmunizationAdministeredAtLocation", "PHIS");
            codingSystems.Add("ProviderIdentifierAssigningAuthority", "NPI");
            codingSystems.Add("ProviderIdentifierTypeCode", "NPI");
            codingSystems.Add("ImmunizationAdministeredUnits", "UCUM");
			codingSystems.Add("ImmunizationManufacturer", "MVX");
            codingSystems.Add("Race", "HL70005");
			agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSystems);

			ArrayList exportElements = new ArrayList();
			exportElements.Add("MSH");
			exportElements.Add("PID");
			exportElements.Add("PD1");
			exportElements.Add("NK1");
			exportElements.Add("PV1");
			exportElements.Add("ORC");
			exportElements.Add("RXA");
			exportElements.Add("RXR");
			exportElements.Add("OBX");
			agentInfo.Options["VXUV04"] = new NGValue(exportElements);

			// This second patient gets no order or queue entry. It appears only in the
			// relationship added next.
			Guid minorPatientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            // The relationship arguments are minorPatientId first and parentPatientId second, the
            // same order as the other tests' relationship patient followed by the patient being
            // exported.
            DBHelpers.AddRelationship(agentInfo, minorPatientId, parentPatientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, parentPatientId);
			// The order belongs to parentPatientId, and its status is "previously given" rather
			// than Completed.
			Guid immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, parentPatientId, encounterId, VaccineSource.AdministeredHere, "previously given", registryID);
			// The queue entry targets parentPatientId, so the minor-only rule is applied to that
			// patient.
			Guid queueID = DBHelpers.AddQueueEntry(agentInfo, parentPatientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            List<QueueEntry> queueEntryCollection;
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
			// The expected state is Expired, not Success, and no message content is asserted in
			// this test.
			Assert.AreEqual(QueueEntryState.State.Expired.ToString(), queueEntry.State);
			// commit is still expected to be called even though the entry ends Expired.
			Assert.IsTrue(commitCalled);
		}	
        
		/// <summary>
		/// This test exports a single order whose status is Refused, using the same option set as
		/// the first test except that the two facility field options are swapped.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_ImmunizationRefused()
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
			agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
			agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            // Compared with the first test, the facility name field now receives the
            // empty-as-option-name value and the facility ID field receives the practice ID.
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_PracticeID;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

			Hashtable codingSystems = new Hashtable();
			codingSystems.Add("ImmunizationAdministeredAtLocation", "PHIS");
            codingSystems.Add("ProviderIdentifierAssigningAuthority", "NPI");
            codingSystems.Add("ProviderIdentifierTypeCode", "NPI");
            codingSystems.Add("ImmunizationAdministeredUnits", "UCUM");
			codingSystems.Add("ImmunizationManufacturer", "MVX");
            codingSystems.Add("Race", "HL70005");
			agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSystems);

			ArrayList exportElements = new ArrayList();
			exportElements.Add("MSH");
			exportElements.Add("PID");
			exportElements.Add("PD1");
			exportElements.Add("NK1");
			exportElements.Add("PV1");
			exportElements.Add("ORC");
			exportElements.Add("RXA");
			exportElements.Add("RXR");
			exportElements.Add("OBX");
			agentInfo.Options["VXUV04"] = new NGValue(exportElements);

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
            Guid relationshipPatientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
            DBHelpers.AddRelationship(agentInfo, relationshipPatientId, patientId, "19");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			// The order status is "Refused" while the source stays AdministeredHere. That source
			// gave code 00 in the first test.
			Guid immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, VaccineSource.AdministeredHere, "Refused", registryID);
			Guid queueID = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ExportImmunizationOrder, immunizationOrderId);
            List<QueueEntry> queueEntryCollection;
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntryCollection = new QueueEntryCollection(agentInfo, queueID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                RunAgent();
            }
			// A refused order still ends in the Success state, so a refused order does not cause a
			// failure.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
            // Reading messageSentList[0] requires at least one captured message. The check expects
            // -1, meaning the code 00 new-record element is absent from that message even though
            // the source is AdministeredHere.
            Assert.That(messageSentList[0].IndexOf("00^New immunization record^NIP001"), Is.EqualTo(-1));
			// Exactly one success is counted because only one entry was queued and run on this
			// agentInfo.
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}
		#endregion // Methods
	}
}
