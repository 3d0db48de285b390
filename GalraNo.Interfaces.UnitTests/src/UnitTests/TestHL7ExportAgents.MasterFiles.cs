/*
 * Tests the HL7 export agents by running them against real database rows and checking what they
 * send. One group covers document export configurations that must fail. The other covers
 * master-file exports of providers, diagnoses, procedures, locations, modifiers, zip codes,
 * employers and payers. Each test loads a stored agent configuration into the shared agentInfo
 * field and overrides some of its Options. It then seeds rows through DBHelpers and adds one queue
 * entry with a Purpose, loads that entry into the shared queueEntry field and calls RunAgent.
 * Finally it asserts the entry's State, the agent metrics, commitCalled and the text collected in
 * messageSentList.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using GalraNo.Data;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTests.Mock;
using HealthLinkProgram;
using GalraNo.Interfaces.Plugins;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		#region Document Tests

		#region Message Types

		/// <summary>
		/// Sets two message types, R01 and T02, in the multi-valued Document_Export_Message_Type
		/// option. It expects the single document entry to end in ERROR, with the metrics counting
		/// zero successes and one failure.
		/// </summary>
		[Test]
		public void Run_Document_MultipleMessageTypeSpecified()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
			ArrayList messageTypes = new ArrayList();
			messageTypes.Add("R01");
			messageTypes.Add("T02");
			// Wrapping an ArrayList in NGValue gives the option a list value instead of the single
			// value used elsewhere, such as NGValue_Yes.
			agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypes);
			// With this option set to yes, the assertions expect the failure to be recorded on the
			// queue entry and in FailedCount.
			agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_MultipleMessageTypeSpecified");
			Guid encountId = DBHelpers.AddEncounter(agentInfo, patientId);
			Guid docId = DBHelpers.AddRTFDocument(agentInfo, patientId, encountId);			
			// The entry has Purpose DOCUMENT_RECEIVED and refers to the RTF document through
			// docId. Null goes in the slot that Run_MFNM04 fills with a date range.
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientId, encountId, Purpose.DOCUMENT_RECEIVED, docId, null);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				// The collection is looked up by queueEntryID, and only its first item is copied
				// into queueEntry. The assertions after RunAgent read State from that same object.
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			// State is held as a string, so the expected enum member is turned into a string with
			// ToString before comparing.
			Assert.AreEqual(QueueEntryState.State.ERROR.ToString(), queueEntry.State);
			Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
		}

		[Test]
		public void Run_Document_UnknownMessageTypeSpecified()
		{
			// Turned off before the agent is set up and run. It is the only test in this file that
			// sets ShowGUI.
			ExceptionHandler.ShowGUI = false;
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
			ArrayList messageTypes = new ArrayList();
			messageTypes.Add("Unknown");
			// A single message type that the agent does not recognise. The expected result is the
			// same ERROR state and metric counts as the multiple-type test.
			agentInfo.Options["Document_Export_Message_Type"] = new NGValue(messageTypes);
			agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_UnknownMessageTypeSpecified");
			Guid encountId = DBHelpers.AddEncounter(agentInfo, patientId);
			Guid docId = DBHelpers.AddRTFDocument(agentInfo, patientId, encountId);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientId, encountId, Purpose.DOCUMENT_RECEIVED, docId, null);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			// Checks the same state as the other error tests, written as an IsTrue on string
			// equality instead of AreEqual.
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.ERROR.ToString());
			Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
		}
		#endregion Message Types		

		#region Carrier

		/// <summary>
		/// Tests unsupported carrier. 
		/// </summary>
		[Test]
		public void Run_Document_UnsupportedCarrierSpecified()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTEXPORT);
			ArrayList carriers = new ArrayList();
			carriers.Add("Unknown");
			// Only the carrier option is made invalid here; the message type keeps its stored
			// configuration. The expected result is one failed entry.
			agentInfo.Options["Document_Export_Carrier"] = new NGValue(carriers);
			agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_UnsupportedCarrierSpecified");
			Guid encountId = DBHelpers.AddEncounter(agentInfo, patientId);
			Guid docId = DBHelpers.AddRTFDocument(agentInfo, patientId, encountId);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientId, encountId, Purpose.DOCUMENT_RECEIVED, docId, null);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.ERROR.ToString(), queueEntry.State);
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
			Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
		}

		#endregion Carrier

		#endregion Document Tests

		#region Demographics Tests

		#region Provider Export

		[Test]
		public void Run_MFNM02()
		{
			// Provider export uses the demographics export agent, not the document export agent
			// used above.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
	
			// Provider sub-groupings are added before the provider itself. Run_MFNM02_NoXref
			// leaves out this step and also the specialty cross-reference option.
			DBHelpers.AddProviderSubGroupings();

			Guid doctorId = DBHelpers.AddProvider(agentInfo);
			// Master-file entries have no patient, encounter or document, so Guid.Empty fills
			// those three slots. The provider's id, as a string, goes in the last argument.
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.PROVIDER_ADDED, Guid.Empty, null, doctorId.ToString());

			agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
			agentInfo.Options["Use_Specialty_Xref"] = NGValue_Yes;

			ArrayList messageTypes = new ArrayList();
			// The MFNM02 option lists the segment names to build. This first run leaves out ZCP so
			// that the assertion below can show that leaving a name out drops that segment.
			messageTypes.Add("MSH");messageTypes.Add("MFI");messageTypes.Add("STF");messageTypes.Add("PRA");
			agentInfo.Options["MFNM02"] = new NGValue(messageTypes);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
			// Each identifier, joined to its type code by a caret, must appear exactly once in the
			// first sent message. This catches a missing identifier and also one written twice.
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "UnitTestUpin^UPIN"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "578956231^SSN"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "12333^SL"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "U8765^DEA"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "888899445^DEFAULTTAXID"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "123456789^NPI"), Is.EqualTo(1));
			Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "987654321^OTHER"), Is.EqualTo(1));
            Assert.AreEqual(Helpers.CountStringOccurrences(messageSentList[0], "ZCP|"), 0, "No ZCP should have been sent but one was sent.");
		
			// A second run uses the same queue entry, now with ZCP added to the segment list. The
			// message it sends is read from index 1, so the test needs messageSentList to keep the
			// first run's message at index 0.
			messageTypes = new ArrayList();
			messageTypes.Add("MSH");messageTypes.Add("MFI");messageTypes.Add("STF");messageTypes.Add("PRA");messageTypes.Add("ZCP");
			agentInfo.Options["MFNM02"] = new NGValue(messageTypes);
            
			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			// After the second run only the ZCP segment is checked; the state, the metrics and
			// commitCalled are not checked again.
			Assert.That(Helpers.CountStringOccurrences(messageSentList[1], "ZCP|"), Is.EqualTo(1));
			
		}		
				
		[Test]
		public void Run_MFNM02_NoXref()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			Guid doctorId = DBHelpers.AddProvider(agentInfo);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.PROVIDER_ADDED, Guid.Empty, null, doctorId.ToString());

			// The provider is identified by the external ID option. This run adds no sub-groupings
			// and does not set Use_Specialty_Xref, and success is checked only through state,
			// metrics and commit.
			agentInfo.Options["Provider_ID_Option"] = new NGValue("External Provider ID");
			
			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion Provider Export

		#region Diagnosis Export

		/// <summary>
		/// Tests diagnosis export.
		/// </summary>
		[Test]
		public void Run_MFNM03()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			// AddDiagnosis returns a code string, not a Guid. The code goes to AddQueueEntry as
			// the last argument, where the provider test passes its id.
			string diagnosisCode = DBHelpers.AddDiagnosis(agentInfo);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.DIAGNOSIS_ADD, Guid.Empty, null, diagnosisCode);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion Diagnosis Export

		#region Procedure Export

		/// <summary>
		/// Tests procedure export.
		/// </summary>
		[Test]
		public void Run_MFNM04()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			string procCode = DBHelpers.AddProcedureCode(agentInfo);
			// The argument that other tests leave null holds two dates in yyyyMMdd form, separated
			// by a comma. The procedure code goes in the last argument.
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.PROCEDURE_ADD, Guid.Empty, "19500101,20990101", procCode);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion Procedure Export

		#region Location Export

		/// <summary>
		/// Tests Location Export.
		/// </summary>
		[Test]
		public void Run_MFNM05()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			// The location code returned by the helper identifies the record for the LOCATION_ADD
			// entry.
			string locationCode = DBHelpers.AddLocation(agentInfo);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.LOCATION_ADD, Guid.Empty, null, locationCode);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion Location Export

		#region Modifier Export

        /// <summary>
        /// Tests modifier export.
        /// </summary>
        [Test]
        public void Run_MFNZC1()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            // Modifier export follows the same pattern: the code returned by the helper goes in
            // the last argument, and the Purpose is MODIFIER_ADDED.
            string modCode = DBHelpers.AddModifier(agentInfo);
            Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.MODIFIER_ADDED, Guid.Empty, null, modCode);

            using (DatabaseClient dCon = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
                if (queueEntryColl.Count > 0)
                    queueEntry = queueEntryColl[0];
                RunAgent();
            }
            Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

		#endregion Modifier Export

		#region ZipCode Export

		/// <summary>
		/// Tests ZipCode Export.
		/// </summary>
		[Test]
		public void Run_MFNZC2()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			// The zip code string itself identifies the record, and the Purpose is ZIP_ADDED.
			string zipCode = DBHelpers.AddZipCode(agentInfo);
            Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.ZIP_ADDED, Guid.Empty, null, zipCode);

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
		}

		#endregion ZipCode Export

		#region Employer Export

		/// <summary>
		/// Tests Organization export.
		/// </summary>
		[Test]
		public void Run_MFNZC3()
		{			
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			string employerCode = DBHelpers.AddEmployer(agentInfo);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.EMPLOYER_CHANGED, Guid.Empty, null, employerCode);
			// The employer is identified by the internal ID option. The 2.3 phone format controls
			// how the phone field appears in the ZCE segment checked below.
			agentInfo.Options["Employer_ID_Option"] = new NGValue("Internal Employer ID");
			agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			
			// IndexOf greater than -1 only requires this fragment to appear somewhere in the
			// message. Under the 2.3 format the phone is one unbroken digit string after the
			// address field.
			Assert.That(messageSentList[0].IndexOf("ZCE|1|Interfaces UnitTests|123 Main Street^^Horsham^^19454|2155551234"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);
		}

		/// <summary>
		/// Tests Organization export.
		/// </summary>
		[Test]
		public void Run_MFNZC3_HL7_25()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

			string employerCode = DBHelpers.AddEmployer(agentInfo);
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.EMPLOYER_CHANGED, Guid.Empty, null, employerCode);
			agentInfo.Options["Employer_ID_Option"] = new NGValue("Internal Employer ID");
			// This test matches Run_MFNZC3 except for the 2.5 phone format, so any difference in
			// output comes from that one option.
			agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
			
			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			// Under the 2.5 format the same phone field becomes components. WPN and PH come first,
			// then the area code and local number in separate components, where the 2.3 format
			// gave one string.
			Assert.That(messageSentList[0].IndexOf("ZCE|1|Interfaces UnitTests|123 Main Street^^Horsham^^19454|^WPN^PH^^^215^5551234"), Is.GreaterThan(-1));
			Assert.IsTrue(commitCalled);
		}
		#endregion Employer Export

		#region Insurance Export

		[Test]
		public void Run_MFNZQ2()
		{
		    agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			// Set before the payer is added and the agent is run, so the ZPL phone below is
			// expected as one digit string, as in the 2.3 employer test.
			agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;
			
			//Send 1 payer
			string payerCode = DBHelpers.AddPayer(agentInfo);
			// The payer code from the helper identifies the record for the PAYER_CHANGED entry.
			Guid queueEntryID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.PAYER_CHANGED, Guid.Empty, null, payerCode);
			ArrayList payersToSend = new ArrayList();
			//The passed in guids are marked as "To Send" 
			payersToSend.Add("3D9B8205-22F3-477C-96C7-B27B9C28B0C9");
			payersToSend.Add("F1374BA5-F383-4252-9870-9245A14E0FDE");
			// The cast does not change the value; it is already an ArrayList, and NGValue gets the
			// same list form used for the other multi-valued options.
			agentInfo.Options["Payer_To_Send"] = new NGValue((ArrayList)payersToSend);  

			using (DatabaseClient dCon = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryColl = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryColl.Count > 0)
					queueEntry = queueEntryColl[0];
				RunAgent();
			}
			Assert.AreEqual(QueueEntryState.State.SENT.ToString(), queueEntry.State);
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
			
			// Checks that the sent message contains the plan-type fields of the payer that the
			// helper created.
			Assert.That(messageSentList[0].IndexOf("|Commercial|C1|B|CI"), Is.GreaterThan(-1));
			
			// The expected ZPL segment carries the address, a contact name in components and the
			// phone as one digit string, as the 2.3 format set above gives.
			string expected="ZPL|||123 Main Street^^Horsham^42^19454|||UnitTest^Percy^PencilPusher|2155551234";
			Assert.That(messageSentList[0].IndexOf(expected), Is.GreaterThan(-1));
		}

		#endregion Insurance Export

		#endregion Demographics Tests
	}
}
