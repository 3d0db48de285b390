/*
 * Tests that run HL7 export agents against queued charge (DFT P03) and schedule (S12 change and
 * cancel) entries, then check the outcome. Each test sets `agentInfo` to a named agent, overrides
 * some of its options, and seeds patient, encounter, procedure, payer or appointment rows through
 * `DBHelpers`, each id feeding the next call. It then loads the new queue entry into the shared
 * `queueEntry` field and calls `RunAgent`. Assertions read `queueEntry.State`, the running
 * `agentInfo.AgentMetrics.SuccessCount`, the strings collected in `messageSentList` and the
 * `commitCalled` flag. `agentInfo` has to be set before any helper is called, because every helper
 * takes it.
 */
namespace GalraNo.Interfaces.UnitTests
{
	using System;
	using System.Collections;
	using NUnit.Framework;

	using GalraNo.Data;
	using GalraNo.Core;
	using GalraNo.Interfaces.Common;
	using GalraNo.Interfaces.DataModel;
	using GalraNo.Interfaces.BusinessLogicLayer;
	using GalraNo.Interfaces.TransportLayer;
	using GalraNo.Interfaces.UnitTest;

	public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		#region Tests

		/// <summary>
		/// Test Case 1: DFT/P03 FT1: Allowed FT1 but not value is passed
		/// 1	PID
		/// 2	PV1
		/// 3	FT1
		/// 4	DG1
		/// 5	PR1
		/// 6	GT1
		/// 7	IN1
		/// 8	IN2
		/// 9	ACC
		/// 
		/// 1	PID
		/// 2	PV1
		/// 3	PV2	
		/// 4	FT1
		/// 5	DG1
		/// 6	PR1
		/// 7	GT1
		/// 8	IN1
		/// 9	IN2
		/// 10	ACC
		/// </summary>
		[Test]
		public void Run_DFTP03_FT1_NDC()
		{
			// Loads the demographics export agent; the options set next override its stored
			// settings for this run only through this `agentInfo` instance.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["Send_Extended_Amount"] = NGValue_Yes;

			//pull this from the agent
			ArrayList ftSegments = new ArrayList { "MSH", "EVN", "PID", "PV1", "PV2", "FT1", "ZFT", "DG1", "PR1", "GT1", "IN1", "IN2", "ACC", "ZPD", "ZPV", "ZOD" };
			// The segment names are wrapped in an `NGValue` under the "DFTP03" key in the order
			// they are listed, from MSH through the Z segments, so ZOD is the last one and is
			// asserted on after each run.
			agentInfo.Options["DFTP03"] = new NGValue(ftSegments);

			// Seeding order matters: the encounter needs the patient id, the procedure needs both,
			// and the queue entry points at the procedure through `note_Id` with purpose
			// `DFT_P03`. The payer is linked to the encounter before the entry is queued.
			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_FT1_NDC", false);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			Guid note_Id = DBHelpers.AddPatientProcedure4(agentInfo, patient_id, encounter_Id);
			Guid payer_Id = DBHelpers.AddPersonPayer(agentInfo, patient_id);
			DBHelpers.AddEncounterPayer(agentInfo, patient_id, payer_Id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			// The database client is scoped to the agent run and disposed when the block ends.
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				// If the lookup returns no rows, `queueEntry` keeps whatever value it already had
				// before `RunAgent` is called.
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			// `SuccessCount` accumulates on the same `agentInfo`, so it reads 1 here, 2 after the
			// second run, and so on up to 4.
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount); 
			// `IndexOf` greater than -1 means the text occurs somewhere in the first sent message.
			// Under version 2.5 the NDC must appear.
			Assert.That(messageSentList[0].IndexOf("TestNDC"),Is.GreaterThan(-1));
			// The NDC is read back from the database to confirm it is stored, independent of
			// whether the message carried it.
			Assert.That(DBHelpers.GetPatientProcedureFields("national_drug_code", patient_id.ToString(), encounter_Id.ToString()), Is.EqualTo("TestNDC"));
			Assert.That(messageSentList[0].IndexOf("PR1|1||95060^EYE ALLERGY TESTS^CPT|EYE ALLERGY TESTS|"), Is.GreaterThan(-1));
			Assert.That(messageSentList[0].IndexOf("ZOD"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);

			// Only the version changes; the same patient, encounter and procedure are queued
			// again, so any difference in output comes from the version option alone.
			agentInfo.Options["HL7_Version"] = NGValue_2_3;  
			queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
			// `Is.Not.GreaterThan(-1)` holds only when `IndexOf` returns -1, so under 2.3 the NDC
			// must be absent from the second message, while the PR1 text and ZOD must still be
			// present.
			Assert.That(messageSentList[1].IndexOf("TestNDC"), Is.Not.GreaterThan(-1));
			Assert.That(DBHelpers.GetPatientProcedureFields("national_drug_code", patient_id.ToString(), encounter_Id.ToString()), Is.EqualTo("TestNDC"));
			Assert.That(messageSentList[1].IndexOf("PR1|1||95060^EYE ALLERGY TESTS^CPT|EYE ALLERGY TESTS|"), Is.GreaterThan(-1));
			Assert.That(messageSentList[1].IndexOf("ZOD"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);

			// A version string of "TG" gets the same expectations as 2.3: NDC absent, PR1 and ZOD
			// present.
			agentInfo.Options["HL7_Version"] = new NGValue("TG");
			queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(3, agentInfo.AgentMetrics.SuccessCount);
			Assert.That(messageSentList[2].IndexOf("TestNDC"), Is.Not.GreaterThan(-1));
			Assert.That(DBHelpers.GetPatientProcedureFields("national_drug_code", patient_id.ToString(), encounter_Id.ToString()), Is.EqualTo("TestNDC"));
			Assert.That(messageSentList[2].IndexOf("PR1|1||95060^EYE ALLERGY TESTS^CPT|EYE ALLERGY TESTS|"), Is.GreaterThan(-1));
			Assert.That(messageSentList[2].IndexOf("ZOD"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);

			//Version 2.6
			agentInfo.Options["HL7_Version"] = new NGValue("2.6");
			// Under 2.6 the NDC is expected again, so across the four runs it appears in messages
			// 0 and 3 and is missing from 1 and 2.
			queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(4, agentInfo.AgentMetrics.SuccessCount);
			Assert.That(messageSentList[3].IndexOf("TestNDC"), Is.GreaterThan(-1));
			Assert.That(DBHelpers.GetPatientProcedureFields("national_drug_code", patient_id.ToString(), encounter_Id.ToString()), Is.EqualTo("TestNDC"));
			Assert.That(messageSentList[3].IndexOf("PR1|1||95060^EYE ALLERGY TESTS^CPT|EYE ALLERGY TESTS|"), Is.GreaterThan(-1));
			Assert.That(messageSentList[3].IndexOf("ZOD"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Test Case 8: DFT/P03: Allowed FT1: SEGMENT: FT1
		/// 1	PID
		/// 2	PV1
		/// 3	FT1
		/// </summary>
		[Test]
		public void Run_DFTP03_IDX()
		{
			// Uses the IDX export agent without overriding the DFTP03 segment list, so that list
			// comes from the agent's own configuration. Only state, success count and commit are
			// checked.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IDXEXPORT);
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["Send_Extended_Amount"] = NGValue_Yes;
			//pull this from the agent

			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_IDX", false);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			// This test uses `AddPatientProcedure3`, whereas the NDC test uses
			// `AddPatientProcedure4`, whose row is the one expected to yield "TestNDC". No payer
			// is seeded here.
			Guid note_Id = DBHelpers.AddPatientProcedure3(agentInfo, patient_id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Test Case 9: DFT/P03: Allowed FT1: SEGMENT: FT1
		/// 1	PID
		/// 2	PV1
		/// 3	FT1
		/// </summary>
		[Test]
		public void Run_DFTP03_GroupCast()
		{
			// Same steps as the IDX test, with the GroupCast export agent and the same two option
			// overrides.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_GROUPCASTEXPORT);
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["Send_Extended_Amount"] = NGValue_Yes;

			//pull this from the agent
			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_GroupCast", false);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			Guid note_Id = DBHelpers.AddPatientProcedure3(agentInfo, patient_id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Test Case 10: DFT/P03: Allowed FT1: SEGMENT: FT1
		/// 1	PID
		/// 2	PV1
		/// 3	FT1
		/// </summary>
		[Test]
		public void Run_DFTP03_MillBrook()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MILLBROOKEXPORT);
			// No HL7 version or extended amount is set here; the only override is
			// `Populate_PV1_From_NG_Service`, and the rest comes from the agent.
			agentInfo.Options["Populate_PV1_From_NG_Service"] = NGValue_Yes;

			//pull this from the agent
			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_MillBrook", false);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			Guid note_Id = DBHelpers.AddPatientProcedure3(agentInfo, patient_id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Tests (5-46) FT1 sent in FT1: Medical Manager
		/// 1	PID
		/// 2	PV1
		/// 3	PV2
		/// 4	FT1
		/// 5	DG1
		/// 6	PR1
		/// 7	GT1
		/// 8	IN1
		/// 9	IN2
		/// 10	ACC
		/// </summary>
		[Test]
		public void Run_DFTP03_MedicalManager()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDMANEXPORT);
			//pull this from the agent

			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_MedMan", false);
			// The payer is created before the encounter but is linked to it only after the
			// procedure exists. `AddEncounterPayer` needs both the payer id and the encounter id.
			Guid payer_Id = DBHelpers.AddPersonPayer(agentInfo, patient_id);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			Guid note_Id = DBHelpers.AddPatientProcedure3(agentInfo, patient_id, encounter_Id);
			DBHelpers.AddEncounterPayer(agentInfo, patient_id, payer_Id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Tests (5-47) FT1 sent in FT1: Misys
		/// 1	FT1
		/// </summary>
		[Test]
		public void Run_DFTP03_Misys()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MISYSEXPORT);
			//pull this from the agent

			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DFTP03_Misys", false);
			// A person payer is added, but its id is discarded and never linked to the encounter,
			// unlike the Medical Manager test.
			DBHelpers.AddPersonPayer(agentInfo, patient_id);
			Guid encounter_Id = DBHelpers.AddEncounter(agentInfo, patient_id);
			Guid note_Id = DBHelpers.AddPatientProcedure3(agentInfo, patient_id, encounter_Id);
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, encounter_Id, Purpose.DFT_P03, note_Id, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				var entries = new QueueEntryCollection(agentInfo, queue_entry_id);
				if (entries.Count > 0)
					queueEntry = entries[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#region S12

		/// <summary>
		/// Test for SIU_S12-4 PAYERS (Baselines): S12 covered all payer in appointment message
		/// 1	MSH
		/// 2	SCH
		/// 3	PID
		/// 4	PV1
		/// 5	DG1
		/// 6	AIL
		/// 7	AIP
		/// 8	AIG
		/// 9	AIS
		/// 10	ZAD
		/// 11	ZCA
		/// </summary>
		[Test]
		public void Run_S12()
		{
			// Uses the appointment export agent. `Practice_Id` and `Data_File_Extension` are
			// overridden before the output directory is read, so both are in place for the run.
			agentInfo = Helpers.InitExistingAgent(UNITTEST_HL7_APPOINTMENTEXPORT);
			agentInfo.Options["Practice_Id"] = NGValue_0002;
			agentInfo.Options["Data_File_Extension"] = NGValue_txt;
			//Ensure that the agent's output directory exists.
			string outputDir = agentInfo.Options["Output"].GetString();
			// `CreateDirectory` also builds any missing parent folders.
			if (!System.IO.Directory.Exists(outputDir))
			{
				System.IO.Directory.CreateDirectory(outputDir);
			}
			//pull this from the agent
			var segments = new ArrayList { "MSH", "SCH", "PID", "PV1", "DG1", "AIL", "AIP", "AIG", "AIS", "ZAD", "ZCA" };
			// Sets the S12 segment order from MSH through ZAD and ZCA under the "SIUS12" key,
			// mirroring the DFTP03 list in the first test.
			agentInfo.Options["SIUS12"] = new NGValue(segments);

			//set the practices to be sent
			var practice = new ArrayList { "0001", "0002" };
			// Practices "0001" and "0002" are passed as a string list; `Practice_Options` is then
			// set to the message mode constant.
			agentInfo.Options["Practice_To_Send"] = new NGValue(practice);

			agentInfo.Options["Practice_Options"] = NGValue_Message;

			//set the placer appointment id to use GalraNo Appointment ID and the filler appointment id to use 
			//External Appointment ID with ignore namespace id
			agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = NGValue_GalraNoAppointmentID;
			agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = NGValue_GalraNoAppointmentID;
			agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
			agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = NGValue_IgnoreAppointmentID;

			//set the location to be used PV1
			var locationIds = new ArrayList { DBHelpers.GetLocationID("Interfaces UnitTests").ToString() };
			// The location id is looked up by name and stored as a string in a one-element list
			// for `Location_To_Send`.
			agentInfo.Options["Location_To_Send"] = new NGValue(locationIds);

			agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Yes;

			Guid patient_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_S12", false);
			Guid caseId = DBHelpers.AddCase(agentInfo, patient_id);
			// The appointment is tied to the new case. The payer is added after the appointment
			// but before `Payer_To_Send` is set and the entry is queued.
			Guid appointmentId = DBHelpers.AddAppointment(agentInfo, patient_id, Guid.Empty, caseId);
			DBHelpers.AddPersonPayer(agentInfo, patient_id);

			//Set payer options
			var payersToSend = new ArrayList { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "F1374BA5-F383-4252-9870-9245A14E0FDE" };
			// Two payer ids are passed as strings.
			agentInfo.Options["Payer_To_Send"] = new NGValue(payersToSend);

			//create a change (RESCHEDULED) queue entry
			Guid queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, Guid.Empty, Purpose.ScheduleChange, appointmentId, null);
			QueueEntryCollection newQueueEntry;
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				newQueueEntry = new QueueEntryCollection(agentInfo, queue_entry_id);
				// Unlike the charge tests, the first element is taken without checking `Count`.
				queueEntry = newQueueEntry[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);

			//create a cancel queue entry
			queue_entry_id = DBHelpers.AddQueueEntry(agentInfo, patient_id, Guid.Empty, Purpose.CancelAppointment, appointmentId, null);
			using (DatabaseClient databaseClient = agentInfo.CreateDBClient())
			{
				newQueueEntry = new QueueEntryCollection(agentInfo, queue_entry_id);
				queueEntry = newQueueEntry[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Done.ToString(), queueEntry.State);
			// Both the change and the cancel runs count, so a total of 2 means each queue entry
			// was processed successfully.
			Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion S12


		#endregion Tests

	}
}
