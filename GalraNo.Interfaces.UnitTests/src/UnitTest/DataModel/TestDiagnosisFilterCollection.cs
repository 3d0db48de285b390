/*
 * Database-backed NUnit fixture for DiagnosisFilterCollection. It builds one agent per fixture,
 * with practice 0001 and external system name Orchard. Around every test it adds, then removes, a
 * "dummy" row in intrf_diagnosis_filter through DBHelpers. One test compares how many codes
 * LoadCodes returns with how many rows a direct parameterized SELECT finds for that row. The other
 * test deletes the row first and expects LoadCodes to yield no "dummy" code. Both tests rely on
 * the fixture setup having created the agent and on Init having run before them.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core.SmartForms;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Hie;
using System.Data.SqlClient;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
	/// <summary>
	/// Summary description for TestDiagnosisFilterCollection.
	/// </summary>
    [TestFixture]
	public class TestDiagnosisFilterCollection
    {
        /// <summary>
        /// The same table name is used by the per-test insert, the per-test delete and the direct
        /// SELECT, so all three touch the same table.
        /// </summary>
        const string AGENT_NAME = "TestDiagnosisFilterCollection";
        const string tableName = "intrf_diagnosis_filter";

        private AgentInfo agentInfo;

        private DatabaseClient currentDatabaseClient;

        [TestFixtureSetUp]
        public void SetupFixture()
        {
            // CreateDBClient is called on the agent, so SetupAgent has to run first.
            SetupAgent();
            this.currentDatabaseClient = this.agentInfo.CreateDBClient();
        }

        private void SetupAgent()
        {
            // No log writer is given; Practice_Id is set below to 0001, the same practice id the
            // direct SELECT in GetFilterSmartDataTable filters on.
            agentInfo = new AgentInfo(AGENT_NAME, AGENT_NAME, new SubClassAgentOptions(), 
                DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null as TextLogWriter, GalraNo.Interfaces.Common.AgentBehaviorInfo.DirectionEnum.Send,
                GalraNo.Interfaces.Common.AgentBehaviorInfo.DTLFormatEnum.Other, AgentBehaviorInfo.ProcessingTypeEnum.Schedule);

            ((InstanceMgr)agentInfo).Options["Practice_Id"] = new NGValue("0001");
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = new NGValue("Orchard");
        }

	    [SetUp]
        public void Init()
        {
            // Runs before every test, so each test starts with the dummy exclusion row present;
            // TearDown deletes it again afterwards.
            DBHelpers.AddExclusionRecord(tableName, "dummy", "dummy");
		}

        [TearDown]
        public void Dispose()
        {
            DBHelpers.DeleteExclusionRecord(tableName, "dummy");
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            // The client is disposed before the agent that created it, and both references are
            // cleared.
            this.currentDatabaseClient.Dispose();
            this.currentDatabaseClient = null;
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }

        private SmartDataTable GetFilterSmartDataTable()
        {
            SmartDataTable filterSelectedCodeRows;
            // This client serves this one query only; the SELECT filters on practice 0001,
            // external system id 2210 and code dummy, so it counts the rows matching the dummy
            // record.
            using (var databaseClient = agentInfo.CreateDBClient())
            {
                var selectSql = String.Format("SELECT code FROM {0}" +
                    " WHERE practice_id = @practiceId AND external_system_id = @externalSystemId and code=@code", tableName);

                var parameters = new SmartParam[3]
                                         {
                                             new SmartParam("@practiceId", "0001"),
                                             new SmartParam("@externalSystemId", "2210"),
                                             new SmartParam("@code", "dummy")
                                         };

                filterSelectedCodeRows = new SmartDataTable(selectSql, databaseClient, parameters);
            }
            return filterSelectedCodeRows;
        }

        [Test]
        public void TestCollectionHasItems()
        {
            SmartDataTable filterSelectedCodeRows = GetFilterSmartDataTable();
            DiagnosisFilterCollection codesCollection = new DiagnosisFilterCollection(agentInfo);
		    // The collection returned by LoadCodes replaces the variable, and that returned
		    // collection is the one that is checked.
		    codesCollection = codesCollection.LoadCodes("00001", "0001");
		    // When the direct query finds no rows, nothing is asserted; otherwise the loaded count
		    // must equal the row count, e.g. one dummy row gives an expected Count of 1.
		    if (filterSelectedCodeRows.Count > 0)
		    {
				string msgToDisplayIfThereIsAFailure = "Test has occasionally been failing since merge to UD2. " +
					"Expected count is row count from from SELECT code FROM intrf_diagnosis_filter WHERE practice_id = @practiceId AND external_system_id = @externalSystemId and code=@code " + 
					" w/ practiceId =0001, External system id=2210, code=dummy. ";
				// The agent's log entries are appended, so a failure message also shows what was
				// logged during the load.
				msgToDisplayIfThereIsAFailure += Helpers.GetLogEntriesSummary(agentInfo);
				Assert.AreEqual(filterSelectedCodeRows.Count, codesCollection.Count, msgToDisplayIfThereIsAFailure);
		    }
		}

		[Test]
		public void TestCollectionHasNoItems()
		{
            // The row is removed before loading so the dummy code is absent; TearDown then deletes
            // it a second time.
            DBHelpers.DeleteExclusionRecord(tableName, "dummy");

			DiagnosisFilterCollection codesCollection = new DiagnosisFilterCollection(agentInfo);
			codesCollection = codesCollection.LoadCodes("00001", "0001");

			// The test expects Find to give null when no loaded code equals dummy.
			var actual = codesCollection.Find(c => c.Code.Equals("dummy"));
			Assert.AreEqual(null, actual);
		}
	}
}
