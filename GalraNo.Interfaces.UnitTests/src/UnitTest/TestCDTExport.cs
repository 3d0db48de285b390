/*
 * Tests the export path for queue entries. Each test sets agent options that filter which
 * enterprises or practices are sent, and inserts a patient, an encounter and a queue entry through
 * DBHelpers. It then loads the entry back by its id and passes it straight to the formatter's
 * queue-available handler, as if an event had fired. A test passes only if the entry's State
 * string equals Succeed. Init builds a fresh export-direction AgentInfo with a base option set
 * before every test, and TearDown disposes it, so option changes made in one test don't reach the
 * next.
 */
using System;
using System.Collections;

using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;

using GalraNo.Interfaces.Common;
using AgentBehaviorInfo = GalraNo.Interfaces.Common.AgentBehaviorInfo;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;

using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// Summary description for TestCDTExport.
	/// </summary>
	[TestFixture]
	public class TestCDTExport
	{
		/// <summary>
		/// Rebuilt in Init and disposed in TearDown, so it is null between tests.
		/// </summary>
		private AgentInfo agentInfo = null;
		/// <summary>
		/// Holds the agentInfo built in Init; the tests set more options on that same agentInfo
		/// after construction and before calling the handler.
		/// </summary>
		private CDTExport cdtExport;

		[SetUp]
		public void Init()
		{
			// construct agent info
			agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.BOTH, AgentBehaviorInfo.ProcessingTypeEnum.BLLOnly);

			// add some default values to the agent's options
			agentInfo.Options["Practice_Id"] = new NGValue("0001");
			// Interface_User_Id is the only option in this set passed as a number; the others,
			// even numeric ones like the "60" timeout, are strings.
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
			agentInfo.Options["External_System_Name_To_Xref_Patient_Id"] = new NGValue("");
			agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
			agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
			agentInfo.Options["Send_Person_Practice"] = new NGValue("No");
			agentInfo.Options["Export_Changed_By_Interface"] = new NGValue("Yes");
			agentInfo.Options["Export_Patient_New"] = new NGValue("Yes");
			agentInfo.Options["Export_Patient_Updated"] = new NGValue("Yes");
			agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
			agentInfo.Options["Export_Patient_Insurance"] = new NGValue("No");
			agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
			agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

			// init the unit to test
			cdtExport = new CDTExport(agentInfo, null, null);
		}

		[TearDown]
		public void TearDown()
		{
			// Skips disposal when Init failed before assigning agentInfo; setting it to null
			// afterwards prevents a second Dispose.
			if(agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		/// <summary>
		/// Tests several different ways in which a queue entry
		/// may be processed.
		/// </summary>
		[Test]
		public void Test_CDTExport_EnterpriseToSend()
		{
			// Enterprise_To_Send takes an ArrayList of ids wrapped in an NGValue; two
			// five-character enterprise codes are listed here.
			ArrayList enterprisesToSend = new ArrayList();
			enterprisesToSend.Add("00010");
			enterprisesToSend.Add("00011");
			agentInfo.Options["Enterprise_To_Send"] = new NGValue(enterprisesToSend);

            System.Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "CDTExport", false);
            System.Guid encId = DBHelpers.AddEncounter(agentInfo, personId);
            // The queue entry links the new patient and encounter under Purpose.DIAGNOSIS, with an
            // empty Guid as its item id.
            System.Guid qId = DBHelpers.AddQueueEntry(agentInfo, personId, encId, Purpose.DIAGNOSIS, System.Guid.Empty, null);
			QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, qId);

			// Loading by qId gives a collection whose first element is the entry just inserted.
			QueueEntry queueEntry = queueEntries[0];
			// Calls the handler directly with a null sender instead of raising an event, so
			// processing finishes before the assertion reads the state.
			cdtExport.formatter_OnQueueEntryAvailable(null, new QueueEntryEventArgs(queueEntry));
			
			// State is a string, so it is compared with the enum member's name.
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Succeed.ToString());
		}

		[Test]
		public void Test_CDTExport_PracticeToSend()
		{
			ArrayList practicesToSend = new ArrayList();
			practicesToSend.Add("0010");
			practicesToSend.Add("0011");

			agentInfo.Options["Practice_To_Send"] = new NGValue(practicesToSend);
			
			// CrossReference practice options go with the two-practice filter, and
			// Enterprise_To_Send gets an empty list here, unlike the previous test's two entries.
			agentInfo.Options["Practice_Options"] = new NGValue("CrossReference");
			ArrayList enterprisesToSend = new ArrayList();
			agentInfo.Options["Enterprise_To_Send"] = new NGValue(enterprisesToSend);
			
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "CDTExport", false);
            Guid encId = DBHelpers.AddEncounter(agentInfo, personId);
            Guid qId = DBHelpers.AddQueueEntry(agentInfo, personId, encId, Purpose.DIAGNOSIS, System.Guid.Empty, null);
			QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, qId);
			
			QueueEntry queueEntry = queueEntries[0];
			cdtExport.formatter_OnQueueEntryAvailable(null, new QueueEntryEventArgs(queueEntry));
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Succeed.ToString());
			
			// Second case: a person added without a patient record is queued for Purpose.PATIENT
			// with no encounter, using the longer AddQueueEntry overload with an explicit New
			// state and practice "0001".
			personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "CDTExportPersonNoPatient");
            qId = DBHelpers.AddQueueEntry(agentInfo, personId, System.Guid.Empty, Purpose.PATIENT, System.Guid.Empty, null, null, QueueEntryState.State.New, "0001", "", "", System.Guid.Empty);
			queueEntries = new QueueEntryCollection(agentInfo, qId);
			
			queueEntry = queueEntries[0];
			cdtExport.formatter_OnQueueEntryAvailable(null, new QueueEntryEventArgs(queueEntry));
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Succeed.ToString());
			
			// The same ArrayList is cleared and refilled with "1000", then wrapped in a new
			// NGValue and stored again.
			practicesToSend.Clear();
			practicesToSend.Add("1000");
			agentInfo.Options["Practice_To_Send"] = new NGValue(practicesToSend);
			personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "CDTExportImmunization", false);
            encId = DBHelpers.AddEncounter(agentInfo, personId);
            // Immunization row created with "ORD" and an empty string; its id becomes the queue
            // entry's item id under Purpose.IMMUNIZATION.
            Guid immID = DBHelpers.AddImmunizationDefaultInfo(agentInfo, personId, encId, "ORD", "");
            qId = DBHelpers.AddQueueEntry(agentInfo, personId, encId, Purpose.IMMUNIZATION, immID, null);
			queueEntries = new QueueEntryCollection(agentInfo, qId);
			queueEntry = queueEntries[0];
			cdtExport.formatter_OnQueueEntryAvailable(null, new QueueEntryEventArgs(queueEntry));
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Succeed.ToString());
		}
	}
}
