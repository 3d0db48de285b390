/*
 * Checks that the Surescripts medication collector leaves a Surescripts queue entry in NEW state
 * when a prescription audit row ties the export to the encounter and medication, and in FAILED
 * state when that row is missing. Each test seeds the database through DBHelpers and loads the
 * queue entry it created. It then runs UpdateQueueEntry and Collect on that same entry object and
 * reads the resulting State. SetUp builds a fresh agent and document before every test, and
 * TearDown disposes the agent.
 */
using System;
using NUnit.Framework;
using NUnit.Framework.Extensions;
using GalraNo.Data;
using GalraNo.DataModel.Entities;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
	[TestFixture]
	public class TestSureScriptsMedicationCollector
	{
		private AgentInfo agentInfo;
		private EZiREM iREM;
		[SetUp]
		public void Init()
		{
			// Runs before any insert, so each test's AddPatient starts with no earlier patients
			// under the shared test last name.
			DBHelpers.RemovePatient( Helpers.LastName );
			agentInfo = new AgentInfo( Helpers.agentName,
									   Helpers.agentName,
									   new SubClassAgentOptions(),
									   DBInfo.Instance.DSN,
									   DBInfo.Instance.Login,
									   DBInfo.Instance.Password,
									   null,
									   AgentBehaviorInfo.DirectionEnum.IN,
									   AgentBehaviorInfo.DTLFormatEnum.HL7,
									   AgentBehaviorInfo.ProcessingTypeEnum.TIMER );

			// Every option is wrapped in an NGValue; all are strings except Interface_User_Id,
			// which is the integer 0.
			agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
			agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			agentInfo.Options["Practice_Id"] = new NGValue("0001");
			agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
			iREM = new EZiREM( agentInfo );

			//set up the IREM to have a location for the UR information to go
			iREM.CreateNode( "/iREM/encounters/encounter/medications" );

			
		}

		[TearDown]
		public void TearDown()
		{
			if( agentInfo != null )
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		public void Test_SureScriptsCollectorSuccess()
		{
		    var personID = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Test_SureScriptsCollector", false );
		    var encounterID = DBHelpers.AddEncounter(agentInfo, personID);
		    Guid medicationId = DBHelpers.AddMedication(agentInfo, Helpers.LastName, personID,encounterID);
		    Guid phyMsgExportId = DBHelpers.AddSurescriptsMsgExport(agentInfo);
		    // This is the only step the failure test leaves out: with this audit row linking
		    // export, encounter and medication the expected state is NEW, and without it the
		    // expected state is FAILED.
		    DBHelpers.AddPrescriptionAudit(agentInfo, phyMsgExportId, encounterID, medicationId);
		    // Only the purpose and the export id, passed as the last argument, identify the entry;
		    // both other id arguments are Guid.Empty.
		    Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo,
                                                         Guid.Empty,
                                                         Guid.Empty,
                                                         Purpose.SURESCRIPTS,
                                                         phyMsgExportId );

			QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );
			// Indexing [0] assumes that the collection loaded by id holds the entry just added; an
			// empty result would fail here, before the collector runs.
			QueueEntry queueEntry = queueEntryCollection[0];
            
			//now use the collector to collect the information needed for the UR
			SureScriptsMedicationCollector collector = new SureScriptsMedicationCollector( agentInfo );
			collector.UpdateQueueEntry( queueEntry );
			// UpdateQueueEntry runs before Collect, and the assertion reads State from this same
			// in-memory object rather than reloading the entry from the database.
			collector.Collect( iREM, queueEntry );

			// State is compared as a string, so the enum value goes through ToString().
			Assert.IsTrue( queueEntry.State == QueueEntryState.State.NEW.ToString() );
		}

		[Test]
		public void Test_SureScriptsCollectorFailure()
		{
            var personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_SureScriptsCollector", false );
            var encounterID = DBHelpers.AddEncounter(agentInfo, personID); 
            // Unlike the success test, the medication id is discarded and no prescription audit
            // row is added, which is the condition this test expects to end in FAILED.
            DBHelpers.AddMedication(agentInfo, Helpers.LastName,personID,encounterID );
            var phyMsgExportId = DBHelpers.AddSurescriptsMsgExport(agentInfo);
		    Guid queueEntryId = DBHelpers.AddQueueEntry( agentInfo,
                                                         Guid.Empty,
                                                         Guid.Empty,
                                                         Purpose.SURESCRIPTS,
                                                         phyMsgExportId );
			QueueEntryCollection queueEntryCollection = new QueueEntryCollection( agentInfo, queueEntryId );
			QueueEntry queueEntry = queueEntryCollection[0];
            
			//now use the collector to collect the information needed for the UR
			SureScriptsMedicationCollector collector = new SureScriptsMedicationCollector( agentInfo );
			collector.UpdateQueueEntry( queueEntry );
			collector.Collect( iREM, queueEntry );

			Assert.IsTrue( queueEntry.State == QueueEntryState.State.FAILED.ToString() );
		}
	}
}
