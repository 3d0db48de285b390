/*
 * Drives ClinicalEncounterProcessor with hand-built iREM documents. Each test adds a patient (and
 * in some tests a provider) through DBHelpers and sets agent options. It then fills iREM nodes for
 * the person id, an external id, the enterprise, an active practice and one encounter, and calls
 * Process with a purpose. Two tests then commit the active person's collection and the
 * cross-reference jobs through one DatabaseClient, and read patient_encounter back to check the
 * stored flags or the parent link. The other two expect Process to throw HoldingTankException when
 * the encounter names a provider or location only by external id and the matching holding-tank
 * option is Yes.
 */
using System;
using System.Data;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using AgentBehaviorInfo = GalraNo.Interfaces.Common.AgentBehaviorInfo;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// Summary description for TestClinicalEncounterProcessor.
	/// </summary>
	[TestFixture]
	public class TestClinicalEncounterProcessor
	{
        /// <summary>
        /// Rebuilt by Init before every test; iREM and the processor are assigned inside each test.
        /// </summary>
        private AgentInfo agentInfo;
        private EZiREM iREM;
		private ClinicalEncounterProcessor clinicalEncProcessor;

		[SetUp]
		public void Init()
		{
            // Removes any patients carrying Helpers.LastName before the tests add new ones under
            // that name.
            DBHelpers.RemovePatient(Helpers.LastName);

			// construct fake agent info
			agentInfo = new AgentInfo(Helpers.agentName, 
									  Helpers.agentName, 
									  new SubClassAgentOptions(), 
									  DBInfo.Instance.DSN, 
                                      DBInfo.Instance.Login, 
                                      DBInfo.Instance.Password, 
									  null, 
									  AgentBehaviorInfo.DirectionEnum.Import, 
									  AgentBehaviorInfo.DTLFormatEnum.BOTH, 
									  AgentBehaviorInfo.ProcessingTypeEnum.BLLOnly);
			
			// Base import options; individual tests override the encounter date and
			// existing-encounter choices and add Lock_New_Visit as they need.
			agentInfo.Options["Practice_Id"] = new NGValue("0001");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
			agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
			agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = new NGValue("Yes");
			agentInfo.Options["USE_EXISTING_ENCOUNTER"] = new NGValue("No");
            agentInfo.Options["Interface_Creates_Encounter"] = new NGValue("Yes");
            agentInfo.Options["SAVE_ENC_ADMIT_DATE"] = new NGValue("No");
			agentInfo.Options["Encounter_Billable_Ind"] = new NGValue("No");
			agentInfo.Options["Encounter_Clinical_Ind"] = new NGValue("No");
            agentInfo.Options["Get_Payer_From_Previous_Encounter"] = new NGValue("No");
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
			agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
			agentInfo.Options["Update_Enc_Ref_Provider"] = new NGValue("No");
		}

		[TearDown]
		public void TearDown()
		{
			if(agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		public void TestLockNewEncounterAndClinicalFlag()
		{
            System.Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestLockNewEncounter", false);
            System.Guid providerId = DBHelpers.AddProvider(agentInfo);

			// Init doesn't set Lock_New_Visit, so each test that depends on it sets it itself.
			agentInfo.Options["Lock_New_Visit"] = new NGValue("Yes");

			iREM = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
			
            // ngPersonID ties the message to the patient just inserted; "123" is a fixed external
            // id.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
			iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
			EZNode practiceNode = null;
			// The path carries an active='Y' predicate, and the attribute is also set explicitly
			// on the returned node.
			practiceNode = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active =\'Y\']");
			practiceNode.SetNodeValue("id", "0001");
			practiceNode.SetAttribute("active", "Y");
			EZNode encounterNode = null;
			encounterNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
			// The provider is given by its internal Guid, unlike the holding-tank tests, which
			// supply only an external id.
			encounterNode.SetNodeValue("provider/id", providerId.ToString());

			clinicalEncProcessor = new ClinicalEncounterProcessor(agentInfo);
            clinicalEncProcessor.Process(iREM, Purpose.ENCOUNTER);

            System.Guid enc_id;
            // Commits the person collection and the pending cross-reference jobs on this client
            // before the SELECT, so the query reads what Process produced.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                (agentInfo.ActivePerson as Person).PersonCollection.Commit(dbClient);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);

                SmartDataTable dt = new SmartDataTable("SELECT enc_id FROM patient_encounter WHERE person_id=@personID",
                                                       dbClient,
                                                       new SmartParam("@personID", personId));
                // Takes the first row; Rows[0] throws if no encounter was stored for the person.
                enc_id = new NGValue(dt.DataTable.Rows[0][0]).GetSysGuid();

            }
			Person person = agentInfo.ActivePerson as Person;
            // Loads the encounter through the first chart of the active person, restricted to the
            // id just read.
            EncounterCollection encounters = new EncounterCollection(agentInfo, person.ChartCollection[0], enc_id);
			Encounter encounter = encounters[0];

			// Expects ClinicalInd "Y" even though Init sets Encounter_Clinical_Ind to "No".
			Assert.IsTrue(encounter.ClinicalInd == "Y");
			Assert.IsTrue(encounter.LockInd == "Y");

		}

		[Test]
		public void TestAddendumEncounter()
		{
            System.Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestLockNewEncounter", false);
            System.Guid providerId = DBHelpers.AddProvider(agentInfo);

            // The parent encounter is created with the extra true argument; its id is the one the
            // addendum must point back to.
            System.Guid parentEncId = DBHelpers.AddEncounter(agentInfo, personId, true);

			// Switches to matching an existing encounter, with Encounter_Match_Criteria listing
			// only provider_id.
			agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = new NGValue("No");
			agentInfo.Options["USE_EXISTING_ENCOUNTER"] = new NGValue("Yes");
			agentInfo.Options["Lock_New_Visit"] = new NGValue("Yes");
			System.Collections.ArrayList list = new System.Collections.ArrayList();
			list.Add("provider_id");
			agentInfo.Options["Encounter_Match_Criteria"] = new NGValue(list);

			iREM = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
			iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
			EZNode practiceNode = null;
			practiceNode = iREM.CreateNode("/iREM/header/practices/practice");
			practiceNode.SetNodeValue("id", "0001");
			practiceNode.SetAttribute("active", "Y");
			iREM.SetNodeValue("header/purpose", Purpose.ADDENDUM_ENCOUNTER.ToString());
			EZNode encounterNode = null;
			encounterNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
			encounterNode.SetNodeValue("provider/id", providerId.ToString());
			// An explicit admitDate is supplied here, since this test turns
			// USE_CURRENT_DATE_TO_CREATE_ENCOUNTER to "No".
			encounterNode.SetNodeValue("admitDate", "1/1/2007 10:00 AM");
			clinicalEncProcessor = new ClinicalEncounterProcessor(agentInfo);
			clinicalEncProcessor.Process(iREM, Purpose.ADDENDUM_ENCOUNTER);
            Encounter addEncounter = null;
            System.Guid parEnc = parentEncId;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                (agentInfo.ActivePerson as Person).PersonCollection.Commit(dbClient);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
                // Filters on both person and parent_enc_id, so only encounters recorded as
                // children of the parent are returned.
                SmartDataTable dt = new SmartDataTable("SELECT * FROM patient_encounter WHERE person_id=@personID AND parent_enc_id=@parent_enc_id",
                                                       dbClient,
                                                       new SmartParam("@personID", personId),
                                                       new SmartParam("@parent_enc_id", parEnc));

                // When no row matches, addEncounter stays null and the assertion below throws
                // NullReferenceException, which NUnit reports as an error rather than a failed
                // assertion.
                if (dt.Count > 0)
                {
                    addEncounter = new Encounter(agentInfo, dt[0]);
                }
            }
            Assert.IsTrue(parEnc == addEncounter.ParentEncID);
		}

		[Test]
		public void TestMoveToHoldingTankOnInvalidProvider()
		{
			// Assert.Fail throws NUnit's AssertionException, which the catch below also receives;
			// it isn't a HoldingTankException, so the check there fails when Process returns
			// normally.
			try
			{
                System.Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestMoveToHoldingTankOnInvalidProvider", false);
				agentInfo.Options["Lock_New_Visit"] = new NGValue("Yes");
				agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = new NGValue("Yes");
				iREM = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
				iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
				EZNode practiceNode = null;
				practiceNode = iREM.CreateNode("/iREM/header/practices/practice");
				practiceNode.SetNodeValue("id", "0001");
				practiceNode.SetAttribute("active", "Y");
				EZNode encounterNode = null;
				encounterNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
				// The provider is given only by externalID "123456", with no internal id.
				encounterNode.SetNodeValue("provider/externalID", "123456");
				clinicalEncProcessor = new ClinicalEncounterProcessor(agentInfo);
				clinicalEncProcessor.Process(iREM, Purpose.REQUEST_ENCOUNTER);
				Assert.Fail("Expected HoldingTankException was not thrown.");
			}
			catch(Exception ex)
			{
				Assert.IsTrue(ex is HoldingTankException);
			}
		}

		[Test]
		public void TestMoveToHoldingTankOnInvalidLocation()
		{
			try
			{
                System.Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestMoveToHoldingTankOnInvalidLocation", false);
				agentInfo.Options["Lock_New_Visit"] = new NGValue("Yes");
				agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = new NGValue("Yes");
				iREM = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", "123");
				iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
				EZNode practiceNode = null;
				practiceNode = iREM.CreateNode("/iREM/header/practices/practice");
				practiceNode.SetNodeValue("id", "0001");
				practiceNode.SetAttribute("active", "Y");
				EZNode encounterNode = null;
				encounterNode = iREM.QueryCreateNode(null, "/iREM/encounters/encounter");
				// The location's external id is written as an attribute on location/id, with no
				// provider node at all.
				encounterNode.SetNodeValue("location/id/@externalID", "123456");
				clinicalEncProcessor = new ClinicalEncounterProcessor(agentInfo);
				clinicalEncProcessor.Process(iREM, Purpose.REQUEST_ENCOUNTER);
				Assert.Fail("Expected HoldingTankException was not thrown.");
			}
			catch(Exception ex)
			{
				// Any exception type other than HoldingTankException from Process also lands here
				// and fails this check.
				Assert.IsTrue(ex is HoldingTankException);
			}
		}
	}
}
