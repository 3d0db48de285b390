/*
 * Tests the provider path of MasterFileCollector. Init builds an export agent with practice and
 * audit options, an iREM header with active practice 0001 and enterprise 00001, and a patient,
 * encounter and provider in the database. It also adds an encounter node that carries the provider
 * id. The test adds provider and MFN options, queues a CreateMasterFile entry for the provider and
 * expects the collector to mark it Ignored because the provider is not in the send list. TearDown
 * removes the test patients and disposes the agent.
 */
using System;
using System.Collections;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{

    [TestFixture]
    public class TestMasterFileCollector
    {
        private AgentInfo agentInfo;
        private EZiREM iREM;
        private Guid providerId;
        private Guid clinicalId;
        private Guid personId;
        private Guid encounterId;

        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo( Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.None, AgentBehaviorInfo.ProcessingTypeEnum.Background );
            agentInfo.Options["Practice_Id"] = new NGValue( "0001" );
            agentInfo.Options["Interface_User_Id"] = new NGValue( 0 );
            agentInfo.Options["External_System_Name"] = new NGValue( "Orchard" );
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue( "Yes" );
            agentInfo.Options["Location_To_Send"] = new NGValue( new ArrayList() );

            iREM = new EZiREM( agentInfo );
            // QueryCreateNode builds the practice node matching the predicate; the id and active
            // attribute are then set explicitly on it.
            EZNode node = iREM.QueryCreateNode( null, "/iREM/header/practices/practice[@active='Y']" );
            node.SetNodeValue( "id", "0001" );
            node.SetAttribute( "active", "Y" );

            iREM.SetNodeValue( "/iREM/header/enterprise/id", "00001" );

            personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "TestChargeCollector", false );
            encounterId = DBHelpers.AddEncounter( agentInfo, personId );

            EZNode encNode = iREM.CreateNode( null, "/iREM/encounters/encounter" );
            encNode.AddChild( "id", encounterId.ToString() );

            providerId = DBHelpers.AddProvider( agentInfo );
            // The provider doubles as the clinical id given to the queue entry.
            clinicalId = providerId;

            EZNode providerNode = encNode.AddChild( "provider" );
            providerNode.AddChild( "id", providerId.ToString() );
        }

        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemovePatient( Helpers.LastName );
            if( agentInfo != null )
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        public void TestMasterFileCollector_ProviderInsert_()
        {
            DBHelpers.AddProviderSubGroupings();

            agentInfo.Options["Provider_ID_Option"] = new NGValue( "National Provider ID" );
            agentInfo.Options["Use_Specialty_Xref"] = new NGValue( "Yes" );

            ArrayList segmentIdentifiers = new ArrayList { "MSH", "MFI", "STF", "PRA" };
			// Segment list handed to the collector as the MFNM02 option.
			agentInfo.Options["MFNM02"] = new NGValue( segmentIdentifiers );

            // A fresh random GUID never equals providerId, so the provider is outside the send
            // list and the entry should be ignored.
            agentInfo.Options["Provider_To_Send"] = new NGValue( new ArrayList { Guid.NewGuid().ToString() } );

            // The queue entry names the new provider both as its text value and as the last
            // argument. It is then read back through QueueEntryCollection, so the collector gets
            // the entry as stored.
            Guid eqId = DBHelpers.AddQueueEntry( agentInfo, Guid.NewGuid(), Guid.NewGuid(), Purpose.CreateMasterFile, clinicalId, null, providerId.ToString(), QueueEntryState.State.Pending, "0001", "", null, providerId );
            QueueEntryCollection qec = new QueueEntryCollection( agentInfo, eqId );
            QueueEntry qe = qec[0];

            MasterFileCollector mfc = new MasterFileCollector( agentInfo );
            mfc.Collect( iREM, qe );


            // The collector changes the state and comments on this same qe object, so they are
            // read from it directly.
            Assert.IsTrue( qe.State == QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!" );
            Assert.IsTrue( qe.Comments.Contains( "does not match any providers in the providers to send option" ) );


        }
    }
}
