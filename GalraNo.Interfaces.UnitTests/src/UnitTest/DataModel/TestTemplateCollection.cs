/*
 * Tests TemplateCollection's New, Commit and Populate against the card_deviceinformation_ and
 * card_patient_ tables. AddCardiacDevice commits one device row with fresh person_id and seq_no
 * GUIDs and returns the seq_no, which the Populate tests then query by. The tests expect Populate
 * to return null and add nothing when no row matches, and to append one template per call when
 * exactly one row matches. They expect it to throw ApplicationException when several device rows
 * match, and also for a card_patient_ row inserted directly. TemplatePopulate_Update checks that
 * editing a populated template and committing it changes the stored row.
 */
using System;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Data;

using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestTemplateCollection
    {
        private string  agentName = "TestTemplateCollection";
        private GalraNo.Interfaces.Common.AgentInfo agentInfo = null;
        private DatabaseClient db = null;

        private Guid AddCardiacDevice()
        {
            // Each call uses a fresh collection but commits on the fixture's client.
            TemplateCollection dc = new TemplateCollection( agentInfo );
            Template dt = dc.New( "card_deviceinformation" );
            // Both keys are new GUIDs, so every call yields a distinct row that a seq_no query can
            // single out.
            dt[ "person_id" ] = System.Guid.NewGuid();
            dt[ "seq_no" ] = System.Guid.NewGuid();
            dc.AddToCollection( dt );
            dc.Commit( this.db );
            // The seq_no is read back from the template as a Guid so callers can query for this
            // exact row.
            return ( dt[ "seq_no" ] as NGValue ).GetSysGuid();
        }

        [SetUp]
        public void Init()
        {
            this.agentInfo = new GalraNo.Interfaces.Common.AgentInfo( this.agentName, this.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, Interfaces.Common.AgentInfo.DirectionEnum.Inbound, Interfaces.Common.AgentInfo.DTLFormatEnum.DTL21_Symphonia, Interfaces.Common.AgentInfo.ProcessingTypeEnum.Translating );
            this.agentInfo.Options[ "Practice_Id" ] = new GalraNo.Core.NGValue( "0001" );
            this.agentInfo.Options[ "Interface_User_Id" ] = new GalraNo.Core.NGValue( 0 );
            this.agentInfo.Options[ "Database_Query_Timeout" ] = new GalraNo.Core.NGValue( "60" );
            this.db = this.agentInfo.CreateDBClient();
            // Only queue rows are cleared here; the card rows each test creates are removed by
            // that test.
            this.db.ExecuteNonQuery( "DELETE FROM intrf_queue WHERE agent_name = @agentName", new SmartParam( "@agentName", this.agentName ) );
        }

        [TearDown]
        public void TearDown()
        {
            if( this.db != null )
                this.db.Dispose();
        }

        [Test]
        public void TestPopulate_NotFound()
        {
            Guid	personID = System.Guid.NewGuid();
            TemplateCollection tc = new TemplateCollection( this.agentInfo );
            // A random id matches no row, so Populate is expected to return null and leave the
            // collection empty.
            Assert.IsTrue( tc.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_ WHERE device_id = @DeviceID", new SmartParam( "@DeviceID", personID ) ) == null );
            Assert.IsTrue( tc.Count == 0 );
        }

        [Test]
       public void TestPopulate_FoundEmptyCollection()
        {
            // personID here holds the seq_no returned by AddCardiacDevice, and the query filters
            // on seq_no.
            Guid	personID = AddCardiacDevice();
            TemplateCollection tc = new TemplateCollection( this.agentInfo );
            try
            {
                // With exactly one matching row, Populate returns a non-null template and adds it
                // as the collection's only element.
                Assert.IsTrue( tc.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_ WHERE seq_no = @DeviceID", new SmartParam( "@DeviceID", personID ) ) != null );
                Assert.IsTrue( tc.Count == 1 );
                Assert.IsTrue( ( tc[ 0 ][ "seq_no" ] as NGValue ).GetSysGuid() == personID );
            }
            finally
            {
                this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE seq_no = @SeqNo", new SmartParam( "@SeqNo", personID ) );
            }
        }

        [Test]
        public void TestPopulate_FoundExistingCollection()
        {
            Guid	personID = AddCardiacDevice();
            Guid	personID2 = AddCardiacDevice();
            TemplateCollection tc = new TemplateCollection( this.agentInfo );
            try
            {
                tc.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_ WHERE seq_no = @DeviceID", new SmartParam( "@DeviceID", personID ) );
                Assert.IsTrue( tc.Count == 1 );
                Assert.IsTrue( ( tc[ 0 ][ "seq_no" ] as NGValue ).GetSysGuid() == personID );
                // A second Populate on the same collection appends rather than replaces: the count
                // goes from 1 to 2 and the new row sits at index 1.
                tc.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_ WHERE seq_no = @DeviceID", new SmartParam( "@DeviceID", personID2 ) );
                Assert.IsTrue( tc.Count == 2 );
                Assert.IsTrue( ( tc[ 1 ][ "seq_no" ] as NGValue ).GetSysGuid() == personID2 );
            }
            finally
            {
                this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE seq_no = @SeqNo", new SmartParam( "@SeqNo", personID ) );
                this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE seq_no = @SeqNo", new SmartParam( "@SeqNo", personID2 ) );
            }
        }

        [Test]
        [ExpectedException( typeof( ApplicationException ) )]
        public void TestPopulate_MultipleFound()
        {
            Guid	personID = AddCardiacDevice();
            Guid	personID2 = AddCardiacDevice();
            TemplateCollection tc = new TemplateCollection( this.agentInfo );
            try
            {
                // With no WHERE clause and an empty parameter array, at least the two rows just
                // added match, so Populate is expected to throw.
                tc.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_", new SmartParam[] { } );
                // Reaching this line means Populate did not throw.
                Assert.Fail();
            }
            finally
            {
                // The finally runs before the expected exception leaves the test, so both rows are
                // removed either way.
                this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE seq_no = @SeqNo", new SmartParam( "@SeqNo", personID ) );
                this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE seq_no = @SeqNo", new SmartParam( "@SeqNo", personID2 ) );
            }
        }

        [Test]
        [ExpectedException( typeof( ApplicationException ) )]
        public void TestPopulate_PrimaryKeyError()
        {
            Guid	personID = Guid.NewGuid();

            // The condition 1=2 selects no rows, which gives an empty table with card_patient_'s
            // columns to add a row to.
            using ( SmartDataTable dt = new SmartDataTable( "SELECT * from card_patient_ where 1=2", this.db ) )
            {
                SmartRow row = dt.NewRow();
                row[ "enterprise_id" ] = "00001";
                row[ "practice_id" ] = "0001";
                row[ "created_by" ] = 0;
                row[ "modified_by" ] = 0;
                row[ "person_id" ] = personID;
                dt.Add( row );
                // Update writes the row directly, without going through TemplateCollection.
                dt.Update();
            }

            try
            {
                TemplateCollection tc = new TemplateCollection( this.agentInfo );
                // Populate on this card_patient_ row is expected to throw ApplicationException.
                tc.Populate( "card_patient", "SELECT * FROM card_patient_ WHERE person_id = @personID", new SmartParam( "@personID", personID ) );
                Assert.Fail();							//Populate was not supposed to succeed
            }
            finally
            {
                this.db.ExecuteNonQuery( "DELETE FROM card_patient_ WHERE person_ID = @personID", new SmartParam( "@personID", personID ) );
            }
        }


        [Test]
        public void TemplatePopulate_Update()
        {
            Guid	deviceID = Guid.NewGuid();
            string	explantDate = "20061001";
            string	updateExplantDate = "20080808";
            // Counts rows for one device_id and explant_date pair; the same query is reused before
            // and after the update.
            string	selectSql = "SELECT COUNT(*) FROM card_deviceinformation_ WHERE device_id = @device_id AND explant_date = @explant_date";

            TemplateCollection tc = new TemplateCollection( this.agentInfo );
            Template t = tc.New( "card_deviceinformation" );
            t[ "device_id" ] = deviceID;
            t[ "explant_date" ] = explantDate;
            t[ "person_id" ] = deviceID;
            tc.AddToCollection( t );
            tc.Commit( this.db );

            // After the first Commit, exactly one row with the original date must exist.
            Assert.IsTrue( this.db.ExecuteScalar( selectSql, new SmartParam( "@device_id", deviceID ), new SmartParam( "@explant_date", explantDate ) ) == 1M );

            TemplateCollection tc2 = new TemplateCollection( this.agentInfo );
            // A second collection loads the row, so the update below goes through a template that
            // came from the database rather than from New.
            Template t2 = tc2.Populate( "card_deviceinformation", "SELECT * FROM card_deviceinformation_ WHERE device_id = @device_id", new SmartParam( "@device_id", deviceID ) );

            Assert.IsTrue( new NGValue( t2[ "device_id" ] ).GetString() == deviceID.ToString() );
            Assert.IsTrue( new NGValue( t2[ "explant_date" ] ).GetString() == explantDate );

            t2[ "explant_date" ] = updateExplantDate;
            // Committing tc2 must update the existing row: afterwards 0 rows have 20061001 and 1
            // row has 20080808.
            tc2.Commit( this.db );

            Assert.IsTrue( this.db.ExecuteScalar( selectSql, new SmartParam( "@device_id", deviceID ), new SmartParam( "@explant_date", explantDate ) ) == 0M );
            Assert.IsTrue( this.db.ExecuteScalar( selectSql, new SmartParam( "@device_id", deviceID ), new SmartParam( "@explant_date", updateExplantDate ) ) == 1M );

            // Removes the test row by its device_id.
            this.db.ExecuteNonQuery( "DELETE FROM card_deviceinformation_ WHERE device_id = @device_id", new SmartParam( "@device_id", deviceID ) );
        }
    }
}
