/*
 * Checks how an inbound patient-visit import updates the provider fields of an existing encounter.
 * Each test creates a patient and an encounter that already has providers, builds a message for
 * it, edits one provider node and loads it through the CDT import. It then commits through
 * ProcessAndCommit and reads the encounter row back. SetUp builds a new inbound agent for every
 * test, so option changes made inside a test do not carry over to the next.
 */
using System;


using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Data;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.DTL.Logging;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    public class TestEncounterProcessor
    {
        private EZiREM iREM;
        private AgentInfo agentInfo;
        private GalraNo.Interfaces.UnitTest.SubClassCDTImport encounterImport;

        /// <summary>
        /// Persists what the import staged in memory. It commits the active person's collection
        /// first and then the cross-reference jobs, both on one database client.
        /// </summary>
        private void ProcessAndCommit()
        {
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // Setup shortcuts 
                Person activePerson = agentInfo.ActivePerson as Person;
                // If the agent has no active Person, nothing is committed. The following database
                // read would then still show the old values.
                if (activePerson == null)
                {
                    return;
                }
                activePerson.PersonCollection.Commit(db);
                agentInfo.CrossReferenceManager.CommitJobs(db);
            }
        }

        [SetUp]
        public void Init()
        {
            // Cleanup runs before agent creation, so leftovers from a failed earlier run are
            // removed even when the previous TearDown did not run.
            UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);

            agentInfo = new AgentInfo(GalraNo.Interfaces.UnitTest.Helpers.agentName, GalraNo.Interfaces.UnitTest.Helpers.agentName, new GalraNo.Interfaces.UnitTest.SubClassAgentOptions(),
                                      UnitTest.DBInfo.Instance.DSN, UnitTest.DBInfo.Instance.Login, UnitTest.DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Inbound,
                                      AgentBehaviorInfo.DTLFormatEnum.CDT, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Interface_User_Id"] = 0;
            agentInfo.Options["External_System_Name"] = "Orchard";
			agentInfo.Options["Database_Query_Timeout"] = "60";
			agentInfo.Options["Enable_Advanced_Audit"] = "No";
            // The import wraps this agentInfo, so the options set above and inside each test are
            // the ones it reads.
            encounterImport = new GalraNo.Interfaces.UnitTest.SubClassCDTImport(agentInfo);
        }

        [TearDown]
        public void TearDown()
        {
            // Perform dispose on members if they are initialized
            if (agentInfo == null)
            {
                // Returns early if agentInfo was never set, for example when SetUp failed.
                return;
            }

            agentInfo.Dispose();
            agentInfo = null;
        }

        [Test]
        public void Test_Referring_Doctor_Is_Deleted_When_Double_Quotes_Sent_In_PV1_8()
        {
            // Set before the import runs so the import picks it up for this test.
            agentInfo.Options["Update_Enc_Ref_Provider"] = "Yes";
            // Setup a patient in NG
            Guid PatientId = UnitTest.DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "Test", false);

            // Create a visit
            Guid encounterID = UnitTest.DBHelpers.AddEncounter(agentInfo, PatientId, true);// Create the encounter with a referring doctor
            SmartRow enc = UnitTest.DBHelpers.GetEncounter(encounterID);
            // Precondition: the encounter starts with a referring provider. Without it, the later
            // Guid.Empty check could not tell deletion apart from a value that was never set.
            Assert.AreNotEqual(((NGValue)enc["refer_provider_id"]).GetSysGuidSafe(), Guid.Empty);

            // Create inbound message with purpose==PatientVisit
            this.iREM = new EZiREM(agentInfo);

            // Create iREM with basic patient info
            UnitTest.iREMHelpers.LoadTestPatient(iREM, PatientId, encounterID);
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.PatientVisit.ToString());
            // The message goes through LoadChart once before the edit, and then again after it
            // with the changed encounter node.
            encounterImport.LoadChart(iREM);
            EZNodeList nodes = iREM.GetNodes("/iREM/encounters/encounter");
            // The two-character string "" is HL7's explicit-null value, meaning "delete this
            // field" rather than "not sent". The expected result is an empty refer_provider_id.
            nodes[0].SetNodeValue("referringProvider/externalID", "\"\"");
            // Execute CDT encounter import
            encounterImport.LoadChart(iREM);
            ProcessAndCommit();

            enc = UnitTest.DBHelpers.GetEncounter(encounterID); //Get the encounter 
            // Guid.Empty here means the referring provider was removed from the stored encounter.
            Assert.AreEqual(((NGValue)enc["refer_provider_id"]).GetSysGuidSafe(), Guid.Empty);
        }

        [Test]
        public void Test_Admitting_Doctor_Is_Deleted_When_Double_Quotes_Sent_In_PV1_17()
        {
            agentInfo.Options["Update_Enc_Ref_Provider"] = "Yes";
            // Setup a patient in NG
            Guid PatientId = UnitTest.DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "Test", false);

            // Create a visit
            Guid encounterID = UnitTest.DBHelpers.AddEncounter(agentInfo, PatientId, true);// Create the encounter with a referring doctor
            SmartRow enc = UnitTest.DBHelpers.GetEncounter(encounterID);
            Assert.AreNotEqual(((NGValue)enc["admit_provider_id"]).GetSysGuidSafe(), Guid.Empty);

            // Create inbound message with purpose==PatientVisit
            this.iREM = new EZiREM(agentInfo);

            // Create iREM with basic patient info
            UnitTest.iREMHelpers.LoadTestPatient(iREM, PatientId, encounterID);
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.PatientVisit.ToString());
            encounterImport.LoadChart(iREM);
            EZNodeList nodes = iREM.GetNodes("/iREM/encounters/encounter");
            // Same explicit-null value as the referring case, applied to the admitting provider
            // node.
            nodes[0].SetNodeValue("admitProvider/externalID", "\"\"");
            // Execute CDT encounter import
            encounterImport.LoadChart(iREM);
            ProcessAndCommit();

            enc = UnitTest.DBHelpers.GetEncounter(encounterID); //Get the encounter 
            Assert.AreEqual(((NGValue)enc["admit_provider_id"]).GetSysGuidSafe(), Guid.Empty);
        }

        [Test]
        public void Test_Admitting_Doctor_Is_Updated_From_PV1_17()
        {
            agentInfo.Options["Update_Enc_Ref_Provider"] = "Yes";
            // Setup a patient in NG
            Guid PatientId = UnitTest.DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "Test", false);

            // Create a visit
            Guid encounterID = UnitTest.DBHelpers.AddEncounter(agentInfo, PatientId, true);// Create the encounter with a referring doctor
            SmartRow enc = UnitTest.DBHelpers.GetEncounter(encounterID);
            // Confirms the starting admitting provider is the first helper provider, so the change
            // to the second one shows up.
            Assert.AreEqual(((NGValue)enc["admit_provider_id"]).GetSysGuidSafe(), UnitTest.DBHelpers.ProviderId);

            // Create inbound message with purpose==PatientVisit
            this.iREM = new EZiREM(agentInfo);

            // Create iREM with basic patient info
            UnitTest.iREMHelpers.LoadTestPatient(iREM, PatientId, encounterID);
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.PatientVisit.ToString());
            encounterImport.LoadChart(iREM);
            EZNodeList nodes = iREM.GetNodes("/iREM/encounters/encounter");
            // Sets the internal id directly, not an externalID, so no cross-reference lookup is
            // needed to resolve the provider.
            nodes[0].SetNodeValue("admitProvider/id", UnitTest.DBHelpers.SecondProviderId);
            // Execute CDT encounter import
            encounterImport.LoadChart(iREM);
            ProcessAndCommit();

            enc = UnitTest.DBHelpers.GetEncounter(encounterID); //Get the encounter 
            Assert.AreEqual(((NGValue)enc["admit_provider_id"]).GetSysGuidSafe(), UnitTest.DBHelpers.SecondProviderId);
        }
    }
}
