/*
 * Exercises AdvanceDirectivesCollector against a real database. Each test starts from a newly
 * added patient and encounter, loaded into an EZiREM whose purpose is set to advance directive,
 * and then calls Collect with an encounter id. Results are judged either from the collector's
 * activity log or from the advanceDirectives node it fills in the iREM. Init rebuilds the agent
 * settings, the collector and the iREM before every test.
 */
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using NUnit.Framework;
using System;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestAdvanceDirectivesCollector
    {
        private AgentInfo agentInfo = null;
        private EZiREM iREM = null;
        private AdvanceDirectivesCollector collector = null;

        [SetUp]
        public void Init()
        {
            // Removes patients stored under the shared test last name, so the test works on the
            // patient added below rather than on rows left by an earlier run.
            DBHelpers.RemovePatient(Helpers.LastName);

            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
                       DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                       AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.File, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
            

            // These options are written into the same AgentInfo that the collector receives next,
            // so they are the values it works with.
            this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["Export_Billable_Encounter"] = new NGValue("No");
            this.agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Yes");
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            this.agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
            this.collector = new AdvanceDirectivesCollector(this.agentInfo);

            Guid patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test", false);
            Guid encounterId = DBHelpers.AddEncounter(this.agentInfo, patientId);

            this.iREM = new EZiREM(this.agentInfo);
            iREMHelpers.LoadTestPatient(this.iREM, patientId, encounterId);
            this.iREM.SetNodeValue("/iREM/header/purpose", Purpose.P92_Directive.ToString()); //Advance Directive
        }

        [TearDown]
        public void TearDown()
        {
            if (this.agentInfo != null)
            {
                agentInfo.Dispose();
                this.agentInfo = null;
            }
        }

        #region The Tests
        /// <summary>
        /// Test to make sure the code will abort if the parent encounter could not be found.
        /// </summary>
        [Test]
        public void Test_NoEncounterInIREM()
        {
            // Keeps the real encounter id, then overwrites the node with a random GUID. Collect is
            // still asked for the real id, finds no matching encounter in the iREM, and must log
            // the parent-not-found message carrying that id.
            Guid encounterId = this.iREM.GetNodeGuid("/iREM/encounters/encounter/id");
            this.iREM.SetNodeValue("/iREM/encounters/encounter/id", Guid.NewGuid().ToString());
            collector.Collect(iREM, encounterId);
            Assert.That(this.agentInfo.Activity.Serialize().Contains(string.Format("AdvanceDirectivesCollector.Collect(): Parent encounter not found (ID='{0}')", encounterId)));
        }

        [Test]
        public void Test_NoAdvanceDirectivesData()
        {
            collector.Collect(this.iREM, this.iREM.GetNodeGuid("/iREM/encounters/encounter/id"));
            // No directive rows are added for this patient, so the advanceDirectives node is
            // expected to be present but empty.
            Assert.IsTrue(this.iREM.GetNode("/iREM/encounters/encounter/advanceDirectives").InnerText == string.Empty);
        }

        /// <summary>
        /// Test collector behavior when all goes well. (Data is loaded from advance directive template)
        /// </summary>
        [Test]
        public void Test_CollectFromAdvanceDirecticeTemplate()
        {
            Guid encId = iREM.GetNodeGuid("/iREM/encounters/encounter/id");
            // Stores directive rows for this patient and encounter, with both ids read back from
            // the iREM, so that Collect has data to add as child nodes.
            DBHelpers.AddAdvanceDirectives(this.agentInfo, (Guid)iREM.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID"), (Guid)iREM.GetNodeGuid("/iREM/encounters/encounter/id"));
            collector.Collect(this.iREM, this.iREM.GetNodeGuid("/iREM/encounters/encounter/id"));
            Assert.IsTrue(this.iREM.GetNode("/iREM/encounters/encounter/advanceDirectives").InnerNode.ChildNodes.Count > 0);
        }
        #endregion
    }
}
