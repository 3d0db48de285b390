/*
 * NUnit tests that push one immunization-order queue entry through the HL7 immunization order
 * export agent and check how the run ends under different acknowledgment scenarios. Each test
 * follows the same order. It sets class-level fields such as dtl and successType, loads and
 * configures the agent options, then seeds a patient, a related person, an encounter, an order and
 * a queue entry. Next it loads that entry into queueEntry and calls RunAgent inside an open
 * database client. Last, it asserts on queueEntry.State, agentInfo.AgentMetrics and commitCalled.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		/// <summary>
		/// Sends one order with HL7 version 2.3 and insurance forced on. It checks the outbound
		/// text as well as the success state. It does not set successType, so it runs with whatever
		/// value that field already holds.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_ExportDummyInsurance()
		{
			// dtl names the export class that RunAgent uses. It must be set before the agent runs.
			dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
			// Reinitialising agentInfo gives the test a fresh options dictionary. Every option
			// assignment below overwrites that dictionary, so this call must come before them.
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
            // Literal option values like this one are built inline rather than taken from a shared
            // NGValue field.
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
			// IN1 is forced on here, and the second assertion after the run expects an IN1 segment
			// in the sent message.
			agentInfo.Options["IMM_ALWAYS_SEND_IN1"] = NGValue_Bool_True;
			// Unlike the other tests in this file, this segment list adds IN1 and IN2 to MSH, PID,
			// PV1 and RXA. It is stored under VXUV04 as an NGValue wrapping the ArrayList.
			ArrayList NGValue_ACK =  new ArrayList() { "MSH", "PID", "PV1", "IN1", "IN2", "RXA" };
			agentInfo.Options["VXUV04"] = new NGValue(NGValue_ACK);
			// Two patients are created so that the second can be linked to the first as a
			// relationship.
			Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
			Guid nextOfKinGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
			// The relationship goes from nextOfKinGuid to personGuid, so the next-of-kin record
			// exists before the export reads the patient.
			DBHelpers.AddRelationship(agentInfo, nextOfKinGuid, personGuid, "19");
			Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
            // The order date is passed as year 2009, month 9, day 25. The IN1 assertion later
            // expects the text 20090925 at the end of its match.
            Guid ImmunizationOrderGuid = DBHelpers.AddImmunizationOrder(agentInfo, personGuid, encounterGuid, registryID, 2009, 9, 25);
			// The queue entry ties together the person, the encounter and the order with the
			// UpdateImmunization purpose. This entry is what the agent processes.
			Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, personGuid, encounterGuid, Purpose.UpdateImmunization, ImmunizationOrderGuid, null);
			QueueEntryCollection queueEntries;
			// Loading the entry and calling RunAgent both happen while this client is open. The
			// client is disposed before the assertions run.
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				queueEntries = new QueueEntryCollection(agentInfo, queueEntryGuid);

				// If the collection is empty, queueEntry keeps whatever value it held before, and
				// the state assertion reads that value.
				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];

				// RunAgent processes the configured agent. The assertions below depend on the
				// queueEntry, messageSentList, commitCalled and AgentMetrics values that hold
				// after it returns.
				RunAgent();
			}

			// The entry's state is compared as a string, so the expected enum value is converted
			// with ToString.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
			// IndexOf returns -1 when the substring is absent, so GreaterThan(-1) means the exact
			// RXA field text appears in the first sent message.
			Assert.That(messageSentList[0].IndexOf(@"|30^hepatitis B immune globulin^CVX^90371^Hepatitis B immune globulin (HBIG), huma^CPT|"), Is.GreaterThan(-1));
			// The match has to be exact, including every empty field between the separators, so a
			// change in IN1 field layout breaks this assertion.
			Assert.That(messageSentList[0].IndexOf(@"IN1|1|12345|00000^^^NAIC^PRN||||||||||||||||||||||||||20090925"), Is.GreaterThan(-1));
			// One queue entry was queued, so a success count of 1 means that entry was counted as
			// a success.
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Uses HL7 version 2.5.1 with IMM_CONFIRM_CONSENT_SETTINGS set to true, and uses the
		/// four-segment list. It expects success when successType is AA_ERR.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_AA_ACK_With_ERR_Segments()
		{
			// successType is set first, before the agent is initialised. The AE test differs from
			// this one only in this value and in its expected outcome.
			successType = "AA_ERR";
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
			// From this test on, the version is 2.5.1 and the insurance, grouping and facility
			// options set in the first test are left at their defaults.
			agentInfo.Options["HL7_Version"] = NGValue_2_5_1;
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
			agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			// The segment list omits IN1 and IN2. This matches the fact that the insurance options
			// used in the first test are not set here.
			ArrayList NGValue_ACK =  new ArrayList() { "MSH", "PID", "PV1", "RXA" };
			agentInfo.Options["VXUV04"] = new NGValue(NGValue_ACK);
			Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
			Guid nextOfKinGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
			DBHelpers.AddRelationship(agentInfo, nextOfKinGuid, personGuid, "19");
			Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
            Guid ImmunizationOrderGuid = DBHelpers.AddImmunizationOrder(agentInfo, personGuid, encounterGuid, registryID, 2009, 9, 25);
			Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, personGuid, encounterGuid, Purpose.UpdateImmunization, ImmunizationOrderGuid, null);
			QueueEntryCollection queueEntries;
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				queueEntries = new QueueEntryCollection(agentInfo, queueEntryGuid);

				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];

				RunAgent();
			}

			// With successType "AA_ERR" the entry still ends in Success, and exactly one success
			// is counted.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Same setup as the AA_ERR test, with only successType changed. It expects the
		/// ExternalError state instead of Success.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_AE_ACK_With_ERR_Segments()
		{
			// This value is the only input difference from the AA_ERR test above.
			successType = "AE_ERR";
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
			agentInfo.Options["HL7_Version"] = NGValue_2_5_1;
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
			agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			ArrayList NGValue_ACK =  new ArrayList() { "MSH", "PID", "PV1", "RXA" };
			agentInfo.Options["VXUV04"] = new NGValue(NGValue_ACK);
			Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
			Guid nextOfKinGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
			DBHelpers.AddRelationship(agentInfo, nextOfKinGuid, personGuid, "19");
			Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
            Guid ImmunizationOrderGuid = DBHelpers.AddImmunizationOrder(agentInfo, personGuid, encounterGuid, registryID, 2009, 9, 25);
			Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, personGuid, encounterGuid, Purpose.UpdateImmunization, ImmunizationOrderGuid, null);
			QueueEntryCollection queueEntries;
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				queueEntries = new QueueEntryCollection(agentInfo, queueEntryGuid);

				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];

				RunAgent();
			}

			// The expected state here is ExternalError rather than Success. No success count is
			// asserted in this test.
			Assert.AreEqual(QueueEntryState.State.ExternalError.ToString(), queueEntry.State);
			// commitCalled is expected to be true even though the entry ends in ExternalError.
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Same setup as the AA_ERR test with successType "AA_ERR_NO_SEVERITY". It expects the same
		/// successful outcome.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_AA_ACK_With_Severity_Missing_In_ERR_Segment()
		{
			// Only this value differs from the AA_ERR test. The assertions are identical to that
			// test's.
			successType = "AA_ERR_NO_SEVERITY";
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
			agentInfo.Options["HL7_Version"] = NGValue_2_5_1;
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
			agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			ArrayList NGValue_ACK =  new ArrayList() { "MSH", "PID", "PV1", "RXA" };
			agentInfo.Options["VXUV04"] = new NGValue(NGValue_ACK);
			Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
			Guid nextOfKinGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
			DBHelpers.AddRelationship(agentInfo, nextOfKinGuid, personGuid, "19");
			Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
            Guid ImmunizationOrderGuid = DBHelpers.AddImmunizationOrder(agentInfo, personGuid, encounterGuid, registryID, 2009, 9, 25);
			Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, personGuid, encounterGuid, Purpose.UpdateImmunization, ImmunizationOrderGuid, null);
			QueueEntryCollection queueEntries;
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				queueEntries = new QueueEntryCollection(agentInfo, queueEntryGuid);

				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];

				RunAgent();
			}

			// The expected result matches the AA_ERR case: Success, one success counted, and a
			// commit.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Same setup as the AA_ERR test with successType "AA_EMPTY_ERR". It expects success.
		/// </summary>
		[Test]
		public void Run_V04_OrderBased_AA_ACK_With_Empty_ERR_Segment()
		{
			// Only this value differs from the other AA tests in this file.
			successType = "AA_EMPTY_ERR";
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
			agentInfo.Options["HL7_Version"] = NGValue_2_5_1;
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
			agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			ArrayList NGValue_ACK =  new ArrayList() { "MSH", "PID", "PV1", "RXA" };
			agentInfo.Options["VXUV04"] = new NGValue(NGValue_ACK);
			Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04", false);
			Guid nextOfKinGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship", false);
			DBHelpers.AddRelationship(agentInfo, nextOfKinGuid, personGuid, "19");
			Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
            Guid ImmunizationOrderGuid = DBHelpers.AddImmunizationOrder(agentInfo, personGuid, encounterGuid, registryID, 2009, 9, 25);
			Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, personGuid, encounterGuid, Purpose.UpdateImmunization, ImmunizationOrderGuid, null);
			QueueEntryCollection queueEntries;
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				queueEntries = new QueueEntryCollection(agentInfo, queueEntryGuid);

				if (queueEntries.Count > 0)
					queueEntry = queueEntries[0];

				RunAgent();
			}

			// As in the other AA cases, the entry ends in Success with one success counted and
			// commitCalled set.
			Assert.AreEqual(QueueEntryState.State.Success.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

	}
}
