/*
 * Runs AllergyProcessor against a real database and checks what lands in the patient_allergy and
 * intrf_pat_allergy_xref tables. Init builds the agent settings, the processor, and a new patient
 * and encounter loaded into an EZiREM, which SubClassCDTImport then loads as a chart. Each test
 * calls ProcessAndCommit, changing options first where the case needs it. Row counts read back
 * through SmartDataTable and ExecuteScalar are then compared with the allergy nodes in the iREM.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestAllergyProcessor
    {
        #region Fields
        private AgentInfo agentInfo = null;
        private SubClassCDTImport cdtImport = null;
        private AllergyProcessor processor = null;
        private EZiREM iREM = null;
        #endregion

        #region Helper Methods
        /// <summary>
        /// Runs the processor, then commits the active person's collection and the cross-reference
        /// manager's jobs through one DatabaseClient, which the using block disposes afterward. The
        /// tests read the tables only after this returns.
        /// </summary>
        private void ProcessAndCommit()
        {
            // Notice that no CommitJob exist for patient Allergy entity...
            processor.Process(iREM);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The as cast yields null when ActivePerson is not a Person, and the Commit call
                // on the next line would then throw NullReferenceException.
                Person person = agentInfo.ActivePerson as Person;
                person.PersonCollection.Commit(dbClient);
                // Cross-reference jobs are committed after the person collection, through the same
                // client.
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
        }
        #endregion

        #region Init
        [SetUp]
        public void Init()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
                            DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                            AgentBehaviorInfo.DirectionEnum.Import,
                            AgentBehaviorInfo.DTLFormatEnum.File,
                            AgentBehaviorInfo.ProcessingTypeEnum.Batch);

            this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            // Allergy cross-references are off by default. Test_WithXref switches this to "Yes",
            // and Test_MedicalSummary_Skip switches MedicalSummary_Allergies to "No".
            this.agentInfo.Options["Use_Allergy_Xref"] = new NGValue("No");
            this.agentInfo.Options["MedicalSummary_Allergies"] = new NGValue("Yes");
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            this.agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
            this.processor = new AllergyProcessor(this.agentInfo);

            cdtImport = new SubClassCDTImport(this.agentInfo);

            Guid patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test", false);
            Guid encounterId = DBHelpers.AddEncounter(this.agentInfo, patientId);

            this.iREM = new EZiREM(this.agentInfo);
            iREMHelpers.LoadTestPatient(this.iREM, patientId, encounterId);
            this.iREM.SetNodeValue("/iREM/header/purpose", Purpose.P92_Directive.ToString()); //Advance Directive
            // LoadChart runs last, after the test patient and the purpose have been placed in the
            // iREM.
            cdtImport.LoadChart(this.iREM);

        }

        [TearDown]
        public void TearDown()
        {
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }
        #endregion Init

        #region Test Cases
        [Test]
        public void Test_NoVisitID()
        {
            //Remove encounter id from
            var xeEncounter = this.iREM.GetNode("/iREM/encounters/encounter");
            // With the encounter id removed, processing or committing is expected to throw;
            // Assert.Fail sits inside the try, so the assertion's own exception is rethrown
            // ahead of the empty catch and the test can fail.
            xeEncounter.InnerNode.RemoveChild(this.iREM.GetNode("/iREM/encounters/encounter/id").InnerNode);
            try
            {
                ProcessAndCommit();
                Assert.Fail();
            }
            catch (AssertionException) { throw; }
            catch (Exception) { }
        }

        [Test]
        public void Test_OK()
        {
            // Expects one patient_allergy row per allergies node under the encounter (for example,
            // two nodes must give two rows for this person id) and no xref row for any of them.
            ProcessAndCommit();
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                int allergyCount = this.iREM.GetNodes("//encounters/encounter/allergies").Count;
                SmartDataTable patAllTable = new SmartDataTable("SELECT * FROM patient_allergy WHERE person_id=@personID", dbClient, new SmartParam("@personID", this.iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID")));
                Assert.IsTrue(allergyCount == patAllTable.Count);
                foreach (SmartRow patAllergyRow in patAllTable)
                {
                    // The (decimal) unboxing succeeds only when ExecuteScalar returns a boxed
                    // decimal. Each row's uniq_id is matched against internal_rec_id.
                    Assert.IsTrue(0 == (decimal)dbClient.ExecuteScalar("SELECT COUNT(*) FROM intrf_pat_allergy_xref WHERE internal_rec_id=@internalID",
                        new SmartParam("@internalID", patAllergyRow["uniq_id"].GetSysGuid())));
                }
            }
        }

        [Test]
        public void Test_WithXref()
        {
            // Set on the same Options object the processor was built with, before ProcessAndCommit
            // runs.
            this.agentInfo.Options["Use_Allergy_Xref"] = new NGValue("Yes");
            ProcessAndCommit();
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                int allergyCount = this.iREM.GetNodes("//encounters/encounter/allergies").Count;
                SmartDataTable patAllTable = new SmartDataTable("SELECT * FROM patient_allergy WHERE person_id=@personID", dbClient, new SmartParam("@personID", this.iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID")));
                Assert.IsTrue(allergyCount == patAllTable.Count);
                foreach (SmartRow patAllergyRow in patAllTable)
                {
                    // With cross-referencing on, each stored allergy row must have exactly one
                    // xref row.
                    Assert.IsTrue(1 == (decimal)dbClient.ExecuteScalar("SELECT COUNT(*) FROM intrf_pat_allergy_xref WHERE internal_rec_id=@internalID",
                        new SmartParam("@internalID", patAllergyRow["uniq_id"].GetSysGuid())));
                }
            }
        }

        [Test]
        public void Test_MedicalSummary_Skip()
        {
            // Overwrites the AgentInfo's agentType field through reflection so processing runs as
            // a "CCR Import Webservice" agent. If no field has that name, GetField returns null
            // and SetValue throws.
            FieldInfo agentTypeFi = this.agentInfo.GetType().GetField("agentType", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public);
            agentTypeFi.SetValue(this.agentInfo, "CCR Import Webservice");
            // With that agent type, turning MedicalSummary_Allergies off is expected to make
            // processing store no allergies.
            this.agentInfo.Options["MedicalSummary_Allergies"] = new NGValue("No");
            ProcessAndCommit();
            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                SmartDataTable patAllTable = new SmartDataTable("SELECT * FROM patient_allergy WHERE person_id=@personID", dbClient,
                    new SmartParam("@personID", this.iREM.GetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID")));
                // The iREM still holds allergy nodes, so an empty table shows the allergies were
                // skipped rather than missing from the input.
                Assert.IsTrue(this.iREM.GetNodes("//allergy").Count != 0);
                Assert.IsTrue(patAllTable.Count == 0);
            }
        }
        #endregion Test Cases
    }
}
