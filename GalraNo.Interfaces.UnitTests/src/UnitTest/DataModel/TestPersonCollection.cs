/*
 * Checks PersonCollection loading and the Person.PersonNbr setter against a live database. Init
 * builds an agent with practice, user and timeout options, opens a client from it and removes
 * patients with the shared test last name, and TearDown disposes that client. TestPersonNumber
 * adds one person with that last name, loads a collection for the new id and checks how three
 * different inputs are stored in PersonNbr.
 */
using System;
using NUnit.Framework;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestPersonCollection
    {
        private string  agentName = "TestPersonCollection";
        private GalraNo.Interfaces.Common.AgentInfo agentInfo = null;
        private DatabaseClient db = null;

        [SetUp]
        public void Init()
        {
            this.agentInfo = new GalraNo.Interfaces.Common.AgentInfo( agentName, agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, Interfaces.Common.AgentInfo.DirectionEnum.Inbound, Interfaces.Common.AgentInfo.DTLFormatEnum.DTL21_Symphonia, Interfaces.Common.AgentInfo.ProcessingTypeEnum.Manual );
            this.agentInfo.Options[ "Practice_Id" ] = new GalraNo.Core.NGValue( "0001" );
            this.agentInfo.Options[ "Interface_User_Id" ] = new GalraNo.Core.NGValue( 0 );
            this.agentInfo.Options[ "Database_Query_Timeout" ] = new GalraNo.Core.NGValue( "60" );
            this.db = this.agentInfo.CreateDBClient();

            // Clearing rows left by earlier runs keeps leftovers out of the data this test works
            // with.
            DBHelpers.RemovePatient( Helpers.LastName );
        }

        [TearDown]
        public void TearDown()
        {
            if( this.db != null )
                this.db.Dispose();
        }

        [Test]
        public void TestPersonNumber()
        {
            Guid	personId = DBHelpers.AddPerson( this.agentInfo, Helpers.LastName, "TestPersonNumber" );

            GalraNo.Interfaces.DataModel.PersonCollection	pc;
            pc = new  GalraNo.Interfaces.DataModel.PersonCollection( personId, this.agentInfo );
            // Exactly one person is expected for the id just added.
            Assert.IsTrue( 1 == pc.Count );

            GalraNo.Interfaces.DataModel.Person	person = pc[ 0 ];
            string nbr = "_01";
            person.PersonNbr = nbr;
            // Expected form is trailing blanks trimmed, then right-aligned to 12 characters, so
            // "_01" becomes nine spaces followed by "_01".
            Assert.IsTrue( person.PersonNbr == nbr.TrimEnd().PadLeft( 12 ) );

            nbr = "  _02  ";
            person.PersonNbr = nbr;
            // Leading blanks are kept: "  _02  " trims to "  _02" (5 chars) and gets seven more
            // spaces in front to reach 12.
            Assert.IsTrue( person.PersonNbr == nbr.TrimEnd().PadLeft( 12 ) );

            nbr = "1234567891011";	// 13 long
            person.PersonNbr = nbr;
            // Input longer than 12 characters is cut to its first 12, so "1234567891011" is
            // expected back as "123456789101".
            Assert.IsTrue( person.PersonNbr == nbr.Substring( 0, 12) );
        }
    }
}
