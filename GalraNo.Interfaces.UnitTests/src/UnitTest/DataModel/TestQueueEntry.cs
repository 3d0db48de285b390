/*
 * Tests that a QueueEntry created through QueueEntryCollection and then committed is written as
 * exactly one intrf_queue row with matching columns. Init builds an outbound agent, opens a client
 * and deletes any queue rows left for this agent name, so the count starts at zero, and TearDown
 * disposes that client. CreateEntry fills the entry, adds it to the collection, commits it through
 * the shared client, then reads the row back and compares its columns.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestQueueEntry
    {
        private string  agentName = "TestQueueEntry";
        private GalraNo.Interfaces.Common.AgentInfo agentInfo = null;
        private DatabaseClient db = null;

        [SetUp] 
        public void Init()
        {
            this.agentInfo = new GalraNo.Interfaces.Common.AgentInfo( agentName, agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentInfo.DirectionEnum.Outbound, AgentInfo.DTLFormatEnum.DTL21_Symphonia, AgentInfo.ProcessingTypeEnum.Translating );
            this.agentInfo.Options[ "Interface_User_Id" ] = new GalraNo.Core.NGValue( 0 );
            this.agentInfo.Options[ "Database_Query_Timeout" ] = new GalraNo.Core.NGValue( "60" );

            this.db = this.agentInfo.CreateDBClient();
            // Without this cleanup, the zero-count precondition in CreateEntry would fail after
            // any earlier run that left rows behind.
            this.db.ExecuteNonQuery( "DELETE FROM intrf_queue WHERE agent_name = @agentName", new SmartParam( "@agentName", agentName ) );
        }

        [TearDown]
        public void TearDown()
        {
            if( this.db != null )
                this.db.Dispose();
        }

        private int DBCount()
        {
            // Counts only this agent's rows; the result is cast straight to int.
            return (int) this.db.ExecuteScalar( "SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agentName", new SmartParam( "@agentName", this.agentName ) );
        }

        [Test]
        public void CreateEntry()
        {
            Assert.IsTrue( this.DBCount() == 0 );

            QueueEntryCollection entries = new QueueEntryCollection( this.agentInfo );
            // New only creates the entry; nothing is written until AddToCollection and Commit have
            // both run.
            QueueEntry entry = entries.New();
            
            entry.AgentName = this.agentName;
            entry.Type = this.agentInfo.Type;
            entry.InternalMsg = "internal_msg";
            entry.ExternalMsg = "external_msg";
            entry.CreatedBy = 0;
            entry.ModifiedBy = 0;
            entries.AddToCollection( entry );
            // Commit uses the same client that DBCount and the read-back table use.
            entries.Commit( this.db );
            
            Assert.IsTrue( this.DBCount() == 1 );

            SmartDataTable dt = new SmartDataTable( "SELECT * FROM intrf_queue WHERE agent_name = @agentName", this.db, new SmartParam( "@agentName", this.agentName ) );
            try
            {
                Assert.IsTrue( dt.Count == 1 );
                SmartRow row = dt[ 0 ];
                // queue_id in the row must equal entry.QueueID, tying the stored row to the
                // in-memory entry.
                Assert.IsTrue( ( row[ "queue_id" ] as NGValue ).GetSysGuid() == entry.QueueID);
                Assert.IsTrue( ( row[ "agent_name" ] as NGValue ).GetString() == entry.AgentName );
                Assert.IsTrue( ( row[ "type" ] as NGValue ).GetString() == this.agentInfo.Type );
                Assert.IsTrue( ( row[ "internal_msg" ] as NGValue ).GetString() == entry.InternalMsg );
                Assert.IsTrue( ( row[ "external_msg" ] as NGValue ).GetString() == entry.ExternalMsg );
            }
            finally
            {
                // The table is disposed in finally, so it is released even when an assertion
                // throws.
                if( dt != null )
                    dt.Dispose();
            }
        }
    }
}
