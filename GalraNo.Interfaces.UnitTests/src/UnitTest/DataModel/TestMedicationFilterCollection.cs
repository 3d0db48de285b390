/*
 * Checks that MedicationFilterCollection.LoadCodes reads codes from the intrf_medication_filter
 * table. Init inserts a dummy exclusion row before each test and Dispose deletes it afterwards.
 * One test counts the rows a direct SQL query finds for practice 0001, external system 2210 and
 * code dummy, and expects LoadCodes to return the same count. The other test deletes the row first
 * and expects the dummy code to be absent. The AgentInfo and a DatabaseClient last for the whole
 * fixture and are disposed in TestFixtureTearDown.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using System;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestMedicationFilterCollection
    {
        private const string AGENT_NAME = "TestMedicationFilterCollection";

        private AgentInfo agentInfo;
        /// <summary>
        /// Opened once in SetupFixture and disposed only in TestFixtureTearDown;
        /// GetFilterSmartDataTable opens its own client instead.
        /// </summary>
        private DatabaseClient currentDatabaseClient;

        [TestFixtureSetUp]
        public void SetupFixture()
        {
            this.SetupAgent();

            currentDatabaseClient = agentInfo.CreateDBClient();
        }

        private void SetupAgent()
        {
            agentInfo = new AgentInfo(
                AGENT_NAME,
                AGENT_NAME,
                new SubClassAgentOptions(),
                DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password,
                null,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.HL7,
                AgentBehaviorInfo.ProcessingTypeEnum.Realtime
                );

            // Practice_Id 0001 matches the practice passed to the query and to LoadCodes in the
            // tests.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
        }

        private const string tableName = "intrf_medication_filter";

        [SetUp]
        public void Init()
        {
            // Seeds the dummy code before each test so that TestCollectionHasItems has a row to
            // compare against.
            DBHelpers.AddExclusionRecord(tableName, "dummy","dummy");
        }

        [TearDown]
        public void Dispose()
        {
            DBHelpers.DeleteExclusionRecord(tableName, "dummy");
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            currentDatabaseClient.Dispose();
            currentDatabaseClient = null;
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        private SmartDataTable GetFilterSmartDataTable()
        {
            SmartDataTable sdt;
            using (var databaseClient = this.agentInfo.CreateDBClient())
            {
                // Practice, external system and code are bound as parameters; only the table name
                // is formatted into the SQL text.
                sdt = new SmartDataTable(string.Format("SELECT code FROM {0} WHERE practice_id = @practiceId AND external_system_id = @externalSystemId and code=@code", tableName),
                    databaseClient, new SmartParam[] { new SmartParam("@practiceId", "0001"), new SmartParam("@externalSystemId", "2210"), new SmartParam("@code", "dummy") });
            }
            return sdt;
        }

        [Test]
        public void TestCollectionHasItems()
        {
            var sdt = this.GetFilterSmartDataTable();
            var mfc = new MedicationFilterCollection(agentInfo);
            mfc = mfc.LoadCodes("00001", "0001");

            // When the query returns no rows, no assertion is made.
            if (sdt.Count > 0)
            {
                var message = @"Test has occasionally been failing since merge to UD2. Expected count is row count from from SELECT code FROM intrf_medication_filter WHERE practice_id = @practiceId AND external_system_id = @externalSystemId and code=@code  w/ practiceId =0001, External system id=2210, code=dummy. ";
                // Appends the agent's log summary to the failure text so that a count mismatch can
                // be diagnosed.
                message += Helpers.GetLogEntriesSummary(agentInfo);
                Assert.AreEqual(sdt.Count, mfc.Count, message);
            }
        }

        [Test]
        public void TestCollectionHasNoItems()
        {
            // Deleting before loading means the dummy code should not be present; TearDown then
            // deletes a row that is already gone.
            DBHelpers.DeleteExclusionRecord(tableName, "dummy");
            var mfc = new MedicationFilterCollection(agentInfo);
            mfc = mfc.LoadCodes("00001", "0001");
            // The assertion expects Find to return null when no item's Code equals dummy.
            MedicationFilter mf = mfc.Find(delegate(MedicationFilter c) { return c.Code.Equals("dummy"); });
            Assert.AreEqual(null, mf);
        }
    }
}
