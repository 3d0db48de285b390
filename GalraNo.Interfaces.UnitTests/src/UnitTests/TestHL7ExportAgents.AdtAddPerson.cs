/*
 * Runs the HL7 export agent end to end against test database rows and checks what it sent. Covered
 * cases are demographic messages (A28 new person, A18 merge) and an appointment (SIU) export. Each
 * test configures agentInfo.Options, inserts database rows through DBHelpers and adds a queue
 * entry. It then loads that entry into the shared queueEntry field and calls RunAgent. Afterwards
 * it asserts queueEntry.State, agentInfo.AgentMetrics, commitCalled and the text in
 * messageSentList. Some tests set successType or retryCounter first, which changes the outcome
 * expected from the same run.
 */
namespace GalraNo.Interfaces.UnitTests
{
	using System;
	using System.Collections;

	using Rhino.Mocks;
	using GalraNo.Data;
	using GalraNo.Core;
	using GalraNo.Interfaces.Common;
	using GalraNo.Interfaces.ExportHl7Agent;
	using GalraNo.Interfaces.UnitTest.Helpers;
	using GalraNo.Interfaces.UnitTest.DBHelpers;
	using GalraNo.Interfaces.Agent;
	using GalraNo.Interfaces.BusinessLogicLayer;
	using GalraNo.Interfaces.DataModel;
	using GalraNo.Interfaces.TransportLayer;
	using GalraNo.Interfaces.RosettaMgr;
	using GalraNo.Interfaces.RosettaMgr.IDOptions;
	using NUnit.Framework;

	public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		/// <summary>
		/// Exports a patient whose MRN-type ID is read from person.person_id into PID2. It then
		/// reuses that patient and the same ID settings for an appointment export, so both sent
		/// messages must contain the patient GUID.
		/// </summary>
		[Test]
		public void Run_A28_OtherDBFieldPersonIDExport()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["Export_Patient_New"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Export_Patient_Updated"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Interface_User_Id"] = TestHL7ImportExportAgentsBase.NGValue_Int_0;
			agentInfo.Options["External_System_Name"] = TestHL7ImportExportAgentsBase.NGValue_Ext_Sys_Orchard;
			agentInfo.Options["IDSettings"] = TestHL7ImportExportAgentsBase.NGValue_Empty; // clear this so it does not set PID3

			// Maps the MRN ID type to the other-database column person.person_id and places it in
			// PID2 of the message.
			IDItem item = new IDItem(IDOptions.IDType.MRN_ID) { OtherDBLocation = "person.person_id", MsgLocation = "PID2" } ;
			IDCollection ids = new IDCollection(agentInfo.Options);
			ids.Add(item);			
			// Match is set through the index 0 entry, which is this item only if the collection
			// built from the just-cleared IDSettings holds nothing else.
			ids[0].Match = true;
			// The collection is stored back in serialized form; the agent reads IDSettings as an
			// NGValue, not as the live object.
			agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
			

			// The external patient ID comes from the same person.person_id column, flagged as an
			// OtherDbField source.
			agentInfo.Options["PID_Patient_External_Id"] = new NGValue(new PatientMatchData("person", "person_id", "OtherDbField"));

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
			// A PatientID-purpose entry needs no related record, so the extra IDs are Guid.Empty.
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);
			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
			QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
			// If the lookup returns nothing, queueEntry keeps whatever an earlier test left there,
			// and the state assertion below reads that stale entry.
			if(qec.Count > 0)
			{
				queueEntry = qec[0];
			}

			RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
			// IndexOf returns -1 when absent, so any hit means the patient GUID reached the first
			// sent message.
			Assert.That(messageSentList[0].IndexOf(patientId.ToString()), Is.GreaterThan(-1));





			/************** Appointments Export ****************/
			agentInfo = Helpers.InitExistingAgent(UNITTEST_HL7_APPOINTMENTEXPORT);
			// The second half replaces agentInfo with the appointment export agent, while
			// patientId and ids carry over from the first half.
			agentInfo.Options["Practice_Id"] = TestHL7ImportExportAgentsBase.NGValue_0002;

			// Set SIU^S12 message structure
			ArrayList messageStruct = new ArrayList() {"MSH", "SCH", "PID", "PV1", "DG1","AIL","AIP","AIG","AIS","ZAD","ZCA"};
			// Fixes the SIU^S12 segment order the agent builds from.
			agentInfo.Options["SIUS12"] = new NGValue(messageStruct);

			// Set Practice 0002 ('Interfaces UnitTests') to send
			ArrayList practs = new ArrayList() {"0002"};
			// Only practice 0002 is listed, so the appointment is sent only if it belongs to that
			// practice.
			agentInfo.Options["Practice_To_Send"] = new NGValue(practs);
			agentInfo.Options["Practice_Options"] = TestHL7ImportExportAgentsBase.NGValue_Message;

			agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = TestHL7ImportExportAgentsBase.NGValue_GalraNoAppointmentID;
			agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = TestHL7ImportExportAgentsBase.NGValue_GalraNoAppointmentID;
			agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = TestHL7ImportExportAgentsBase.NGValue_ExternalAppointmentID;
			agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = TestHL7ImportExportAgentsBase.NGValue_IgnoreAppointmentID;

			// Reuses the same serialized ID settings so the SIU message also carries person_id in
			// PID2.
			agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());

			ArrayList locations = new ArrayList() { DBHelpers.GetLocationID("Interfaces UnitTests").ToString() };
			agentInfo.Options["Location_To_Send"] = new NGValue(locations);
			agentInfo.Options["Export_Changed_By_Interface"] = TestHL7ImportExportAgentsBase.NGValue_Yes;

			Guid caseId = DBHelpers.AddCase(agentInfo, patientId);
			Guid apptId = DBHelpers.AddAppointment(agentInfo, patientId, Guid.Empty, caseId);
			// The appointment ID is passed as the entry's related record, with the
			// UpdatePatientAppointment purpose choosing the appointment export path.
			queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.UpdatePatientAppointment, apptId, null);			
			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				// Unlike the first half, index 0 is read without a Count check.
				queueEntry = qec[0];

				RunAgent();
			}

			Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
			// SuccessCount is read from the new agentInfo, so it counts only the appointment run:
			// 1, not 2.
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			// Index 1 is the second message of this test, which assumes messageSentList keeps the
			// demographic message from the first run.
			Assert.That(messageSentList[1].IndexOf(patientId.ToString()), Is.GreaterThan(-1));
		}
		/// <summary>
		/// Exports a patient merge (A18) with a message structure that includes ZOD, and expects
		/// that segment in the output.
		/// </summary>
		[Test]
		public void Run_A18()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			DBHelpers.SetupIntrfPractice(agentInfo);

			// The returned row ID is kept so the finally block can remove the merge row even when
			// an assertion fails.
			Guid id1 = DBHelpers.AddPatientMergeRowAndReturnId();

			// Such that generated message can be tested.
			ArrayList messageStruct = new ArrayList() { "MSH", "EVN", "PID", "PV1", "PD1", "MRG", "ZOD" };
			// Overriding ADTA18 to list ZOD is what makes the "ZOD|" check below meaningful.
			agentInfo.Options["ADTA18"] = new NGValue(messageStruct);

			try
			{
				Guid patientId = Guid.Empty;
				Guid patientMergeId = Guid.Empty;
				// Fills both IDs by reference from the merge row added above; the merge ID becomes
				// the queue entry's related record.
				DBHelpers.GetPatientMergeIDs(agentInfo, ref patientId, ref patientMergeId);

				Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientMerge, patientMergeId, null);
				using(DatabaseClient client = agentInfo.CreateDBClient())
				{
					QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
					if(qec.Count > 0)
					{
						queueEntry = qec[0];
					}

					RunAgent();
				}

				Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
				Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
				Assert.IsTrue(commitCalled);
				// Searching for "ZOD|" rather than "ZOD" matches the segment header and not text
				// inside other fields.
				Assert.That(messageSentList[0].IndexOf(@"ZOD|"), Is.GreaterThan(-1));
			}
			finally
			{
				DBHelpers.DeletePatientMergeRowWithId(id1);
			}
		}

		/// <summary>
		/// Same merge export as Run_A18, but ADTA18 is left at the agent's stored structure, and
		/// the message must then have no ZOD segment.
		/// </summary>
		[Test]
		public void Run_A18_No_ZOD()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			DBHelpers.SetupIntrfPractice(agentInfo);

			Guid id1 = DBHelpers.AddPatientMergeRowAndReturnId();

			try
			{
				Guid patientId		= Guid.Empty;
				Guid patientMergeId	= Guid.Empty;
				DBHelpers.GetPatientMergeIDs(agentInfo, ref patientId, ref patientMergeId);

				Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientMerge, patientMergeId, null);
				using(DatabaseClient client = agentInfo.CreateDBClient())
				{
					QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
					if(qec.Count > 0)
					{
						queueEntry = qec[0];
					}

					RunAgent();
				}

				Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
				Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
				Assert.IsTrue(commitCalled);
				// Less than 0 means IndexOf found no "ZOD|" anywhere in the message.
				Assert.That(messageSentList[0].IndexOf(@"ZOD|"), Is.LessThan(0));
			}
			finally
			{
				DBHelpers.DeletePatientMergeRowWithId(id1);
			}
		}

		/// <summary>
		/// Exports a new patient with a payer, encounter and allergy. It checks the MSH message
		/// type with its structure, the ISO-typed practice ID and the exact IN1 segment built from
		/// the payer.
		/// </summary>
		[Test]
		public void Run_A28()
		{
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["Export_Patient_New"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Export_Patient_Updated"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Interface_User_Id"] = TestHL7ImportExportAgentsBase.NGValue_Int_0;
			agentInfo.Options["External_System_Name"] = TestHL7ImportExportAgentsBase.NGValue_Ext_Sys_Orchard;
			// Unlike the PID2 test, the external ID here comes from person.person_nbr.
			agentInfo.Options["PID_Patient_External_Id"] = new NGValue(new PatientMatchData("person", "person_nbr", "OtherDbField"));
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("ISO");
			ArrayList practs = new ArrayList() {"00001", "00002"};
			agentInfo.Options["Enterprise_To_Send"] = new NGValue(practs);
			// Runs after the options are set, so the practice setup sees this configuration.
			DBHelpers.SetupIntrfPractice(agentInfo);

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
			DBHelpers.AddPersonPayer(agentInfo, patientId);
			Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			DBHelpers.AddPatientAllergy(agentInfo, patientId, encounterId, "", true);
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);

			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			// The log summary is gathered before asserting so each failure message shows what the
			// agent logged.
			string logEntries = Helpers.GetLogEntriesSummary(agentInfo);
			Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State, logEntries);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, logEntries);
			// SEND_MESSAGETYPE_MESSAGESTRUCTURE adds the third component, giving ADT^A28^ADT_A01
			// rather than ADT^A28.
			Assert.That(messageSentList[0].IndexOf("|ADT^A28^ADT_A01|"), Is.GreaterThan(-1));
			// PRACTICE_ID_TYPE "ISO" appears as the third component of the practice identifier.
			Assert.That(messageSentList[0].IndexOf("|GalraNo Clinic^0001^ISO|"), Is.GreaterThan(-1));
			// Exact match of the whole IN1 segment, so any change in payer test data, field order
			// or date format breaks this assertion.
			Assert.That(messageSentList[0].IndexOf("IN1|1||OrchardUnitTestPayer|UnitTests Payer|123 Main Street^^Horsham^42^19454|UnitTest^Percy^PencilPusher|2155551234|||||20070101|20771231|||"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);
		}
		/// <summary>
		/// Exports an A28 whose structure ends in the custom ZPD segment. The segment's content
		/// comes from the z-segment map and the user- and client-defined fields added below.
		/// </summary>
		[Test]
		public void Run_A28_WithZPD()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["Export_Patient_New"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Export_Patient_Updated"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Interface_User_Id"] = TestHL7ImportExportAgentsBase.NGValue_Int_0;
			agentInfo.Options["External_System_Name"] = TestHL7ImportExportAgentsBase.NGValue_Ext_Sys_Orchard;
			//Set up msg structure so we can confirm presence of ZPD
			ArrayList messageStruct = new ArrayList() {"MSH", "EVN", "PID", "ZPD"};
			agentInfo.Options["ADTA28"] = new NGValue(messageStruct);
			// The path is relative, so the test only finds the map when the working directory
			// contains TestFiles.
			agentInfo.ZSegXmlDoc.Load(@"TestFiles\zsegmap.xml");
			DBHelpers.SetupIntrfPractice(agentInfo);
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28_CustomSegment", false);
			DBHelpers.AddEncounter(agentInfo, patientId);	
			
			DBHelpers.AddCustomFields(agentInfo, "user_defined", "UnitTest_ud1", "user_defined1");
			DBHelpers.AddCustomFields(agentInfo, "user_defined", "UnitTest_ud2", "user_defined2");
			DBHelpers.AddCustomFields(agentInfo, "client_defined", "Not Homeless", "ud_demo1");
			DBHelpers.AddCustomFields(agentInfo, "client_defined", "farmworker", "ud_demo2");

			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);
			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.That(messageSentList[0].IndexOf("ZPD"), Is.GreaterThan(-1));
			// "UnitTest_ud" is a prefix of both UnitTest_ud1 and UnitTest_ud2, so exactly 2 hits
			// means each user-defined value appears once.
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "UnitTest_ud"), Is.EqualTo(2));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Not Homeless"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "farmworker"), Is.EqualTo(1));

			
			// This cleanup is not in a finally block, so a failed assertion leaves the
			// client-defined values in the database.
			DBHelpers.DeleteClientDefinedValues(patientId);
		}

		/// <summary>
		/// Exports a person under HL7 version 2.5 settings, with SSN in the ID list and the 2.5
		/// phone format. Only the outcome is checked, not the message text.
		/// </summary>
		[Test]
		public void Run_A28v25()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["Export_Patient_New"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Export_Patient_Updated"] = TestHL7ImportExportAgentsBase.NGValue_Yes;
			agentInfo.Options["Interface_User_Id"] = TestHL7ImportExportAgentsBase.NGValue_Int_0;
			agentInfo.Options["External_System_Name"] = TestHL7ImportExportAgentsBase.NGValue_Ext_Sys_Orchard;
			agentInfo.Options["HL7_Version"]= NGValue_2_5;
			agentInfo.Options["EXPORT_IDLIST_SSN_TYPE"] = NGValue_Yes;
			agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
			agentInfo.Options["HL7_Phone_Format"]= NGValue_2_5;			

			DBHelpers.SetupIntrfPractice(agentInfo);
			// Uses AddPerson rather than AddPatient, so the exported record starts as a plain
			// person.
			Guid patientId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Run_A28v25");
			// The longer overload sets the entry state to Queued explicitly and passes empty
			// strings and Guid.Empty for the remaining fields.
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null, null, QueueEntryState.State.Queued,
									null, "", "", Guid.Empty);
			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// With Export_Patient_New set to No, the new patient must not be sent and the entry ends
		/// as NoAction.
		/// </summary>
		[Test]
		public void Run_A28_NoExport()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			agentInfo.Options["Export_Patient_New"] = TestHL7ImportExportAgentsBase.NGValue_No;

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);

			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.NoAction.ToString(), queueEntry.State);
		}

		/// <summary>
		/// successType "AE" makes the run receive an application-error acknowledgment. The entry
		/// must end as FailedActionRequired, with one failure and no success counted.
		/// </summary>
		[Test]
		public void Run_A28_AE()
		{
			// Set before the agent runs because it decides the acknowledgment the send receives.
			successType = "AE";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);

			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			Assert.AreEqual(QueueEntryState.State.FailedActionRequired.ToString(), queueEntry.State);
			Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
		}

		/// <summary>
		/// An "AR" (application reject) acknowledgment must leave the entry in Retry, while still
		/// counting one failure.
		/// </summary>
		[Test]
		public void Run_A28_AR()
		{
			successType = "AR";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);
			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			Assert.AreEqual(QueueEntryState.State.Retry.ToString(), queueEntry.State);
			Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
		}

		/// <summary>
		/// With no acknowledgment at all, the entry stays Queued and neither the success nor the
		/// failure count moves.
		/// </summary>
		[Test]
		public void Run_A28_NoAck()
		{
			// Reset so a count left by an earlier test does not carry into this run.
			retryCounter = 0;
			successType = "NoAck";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			// A short export sleep time keeps the wait for the missing acknowledgment brief.
			agentInfo.Options["Exp_Thread_Sleep_Time"] = NGValue_Int_10;
			
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28_NoAck", false);
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PatientID, Guid.Empty, null);

			using(DatabaseClient client = agentInfo.CreateDBClient())
			{
				QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryId);
				if(qec.Count > 0)
				{
					queueEntry = qec[0];
				}

				RunAgent();
			}

			// Queued here is the state the entry had when added, so the run left it unchanged.
			Assert.AreEqual(QueueEntryState.State.Queued.ToString(), queueEntry.State);
			Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(0, agentInfo.AgentMetrics.FailedCount);
		}
	}
}
