/*
 * Tests ProcedureFilterCollection.LoadCodes against the intrf_procedure_filter table, using one
 * agent and one database client for the whole fixture. Before each test a row with code "dummy" is
 * inserted, and after each test it is deleted, so every test starts from that one known row.
 * TestCollectionHasItems compares the loaded count with a direct query for the same practice and
 * code. TestCollectionHasNoItems deletes the row first and checks that no filter with that code is
 * loaded.
 */
using System;
using System.Linq;


using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;

using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Core;

using NUnit.Framework;


namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestProcedureFilterCollection
    {
        private const string AGENT_NAME = "ProcedureFilterCollection";
        private const string tableName = "intrf_procedure_filter";
        private GalraNo.Interfaces.Common.AgentInfo agentInfo = null;
        private static Predicate<ProcedureFilter> agv = null;
        private DatabaseClient currentDatabaseClient = null;
        
        [TestFixtureSetUp]
        public void SetupFixture()
        {
            // The agent has to exist before CreateDBClient can be called on it, so this order
            // matters.
            SetupAgent();
            currentDatabaseClient = this.agentInfo.CreateDBClient();
        }

        private void SetupAgent()
        {
            this.agentInfo = new GalraNo.Interfaces.Common.AgentInfo( TestProcedureFilterCollection.AGENT_NAME, TestProcedureFilterCollection.AGENT_NAME, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, Interfaces.Common.AgentInfo.DirectionEnum.Inbound, Interfaces.Common.AgentInfo.DTLFormatEnum.DTL21_Symphonia, Interfaces.Common.AgentInfo.ProcessingTypeEnum.Translating );
            // Practice "0001" matches the practice used by the direct query in
            // GetFilterSmartDataTable and by the LoadCodes calls below.
            this.agentInfo.Options[ "Practice_Id" ] = new GalraNo.Core.NGValue( "0001" );
            this.agentInfo.Options[ "External_System_Name" ] = new GalraNo.Core.NGValue( "Orchard" );
        }
        [SetUp]
        public void Init()
        {
            // This runs before every test, so TestCollectionHasItems has a row to load;
            // TestCollectionHasNoItems removes it again itself.
            DBHelpers.AddExclusionRecord(tableName, "dummy", "dummy");
        }

        [TearDown]
        public void Dispose()
        {
            // Deleting here also clears the row after a test that failed partway through.
            DBHelpers.DeleteExclusionRecord(tableName, "dummy"); 
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            // The fixture-wide client is released once, after all tests have run, and the agent is
            // disposed after it.
            currentDatabaseClient.Dispose();
            currentDatabaseClient = null;
            if (agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }

        private SmartDataTable GetFilterSmartDataTable()
        {
            SmartDataTable dataTable;
            // A separate short-lived client runs this one query and is disposed when the using
            // block ends, before the table is returned.
            using (DatabaseClient db = this.agentInfo.CreateDBClient())
            {
                dataTable = new SmartDataTable(string.Format("SELECT code FROM {0} WHERE practice_id = @practiceId and code=@code",tableName), db
                    , new SmartParam("@practiceId", "0001")
                    , new SmartParam("@code", "dummy")
                    );
            }
            return dataTable;
        }

        [Test]
        public void TestCollectionHasItems()
        {
            SmartDataTable dataTable = this.GetFilterSmartDataTable(); 
            ProcedureFilterCollection  pfc = new ProcedureFilterCollection(agentInfo);
            // LoadCodes returns a collection, and that result replaces the empty one built on the
            // line above.
            pfc = pfc.LoadCodes("00001","0001");
            // The count comparison runs only when the direct query finds rows; when it finds none,
            // the test ends without asserting anything.
            if (dataTable.Count > 0)
            {
                string message = "Test has occasionally been failing since merge to UD2. Expected count is row count from from SELECT code FROM intrf_procedure_filter WHERE practice_id = @practiceId AND external_system_id = @externalSystemId and code=@code  w/ practiceId =0001, code=dummy. ";
                // A summary of the agent's log entries is appended to the failure message to help
                // diagnose a count mismatch.
                message += Helpers.GetLogEntriesSummary(agentInfo);
                Assert.AreEqual( dataTable.Count, pfc.Count, message );
            }
        }

        [Test]
        public void TestCollectionHasNoItems()
        {
            DBHelpers.DeleteExclusionRecord(tableName, "dummy");
            ProcedureFilterCollection pfc = new ProcedureFilterCollection(agentInfo);
            pfc = pfc.LoadCodes("00001", "0001");
            // The assertion expects null here, meaning no loaded filter has code "dummy" once the
            // row is gone.
            ProcedureFilter pf = pfc.Find(delegate(ProcedureFilter proc)
                {
                    return proc.Code.Equals("dummy");
                });
            Assert.AreEqual(null, pf);
        }
    }
}
