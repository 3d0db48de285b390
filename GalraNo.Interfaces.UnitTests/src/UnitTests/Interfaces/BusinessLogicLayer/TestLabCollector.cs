/*
 * Tests that the lab collector marks a queue entry as ignored when the entry's provider is not
 * among the providers the agent is set to export. Init builds an agent configuration and an
 * in-memory iREM document holding an active practice, an enterprise id, and one encounter with its
 * provider. It also inserts a matching patient and encounter into the test database. The test adds
 * a lab order and an active RESULT queue entry for that encounter and provider, loads the entry
 * back, and limits Provider_To_Send to a random Guid before running Collect. TearDown deletes the
 * test patient by last name and disposes the agent info.
 */
using System;
using System.Collections;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestLabCollector
    {
        Common.AgentInfo agentInfo;
        Common.EZiREM iREM;

        private Guid personId;
        private Guid encounterId;
        private Guid providerId;
        private Guid clinicalId;

        [SetUp]
        public void Init()
        {
            // The option values set below live on this agentInfo, which is later passed to the
            // collector under test.
            this.agentInfo = new Common.AgentInfo( UnitTest.Helpers.agentName, UnitTest.Helpers.agentName, new UnitTest.SubClassAgentOptions(), UnitTest.DBInfo.Instance.DSN, UnitTest.DBInfo.Instance.Login, UnitTest.DBInfo.Instance.Password, null );
            this.agentInfo.Options["Practice_Id"] = "0001";
            this.agentInfo.Options["Interface_User_Id"] = 0;
            this.agentInfo.Options["External_System_Name"] = "Orchard";
            this.agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
            this.agentInfo.Options["Location_To_Send"] = new ArrayList();
            this.agentInfo.Options["Practice_Options"] = "DefaultPractice";
            this.agentInfo.Options["Event_To_Send"] = new ArrayList();
            // Practice 0001 is in Practice_To_Send, is the active practice in the iREM header, and
            // is given to the queue entry, so the practice matches at every step.
            this.agentInfo.Options["Practice_To_Send"] = new ArrayList{"0001", "0002"};
            this.agentInfo.Options["Export_Billable_Encounter"] = "Ignore";
            this.agentInfo.Options["Export_Clinical_Encounter"] = "Ignore";

            this.iREM = new Common.EZiREM( this.agentInfo );
            Core.Xml.EZNode practiceNode = this.iREM.QueryCreateNode( null, "/iREM/header/practices/practice[@active='Y']" );
            practiceNode.SetNodeValue( "id", "0001" );
            practiceNode.SetAttribute( "active", "Y" );
            this.iREM.SetNodeValue( "/iREM/header/enterprise/id", "00001" );

            // The patient carries the shared test last name, which TearDown uses to delete it
            // again.
            personId = UnitTest.DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "TestLabCollector", false);
            encounterId = UnitTest.DBHelpers.AddEncounter(agentInfo, personId);
            // The encounter id and provider id written here are the same ones given to the
            // database queue entry in the test.
            Core.Xml.EZNode encountersNode = this.iREM.CreateNode( null, "/iREM/encounters/encounter" );
            encountersNode.AddChild( "id", encounterId.ToString() );
            providerId = UnitTest.DBHelpers.ProviderId;
            Core.Xml.EZNode providerNode = encountersNode.AddChild( "provider" );
            providerNode.AddChild( "id", providerId.ToString() );
        }

        [TearDown]
        public void TearDown()
        {
            UnitTest.DBHelpers.RemovePatient(( UnitTest.Helpers.LastName ));
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        ///<summary>
        ///test that lab collector ignores queue entry if provider to send is not in option
        ///</summary>
        [Test]
        public void TestLabCollector_IgnoresQueueEntry_WhenProviderToSend_IsNotInOption()
        {
            clinicalId = UnitTest.DBHelpers.AddLabOrder(agentInfo, personId, encounterId, false);
            Guid queueEntryId = UnitTest.DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Common.Purpose.RESULT, clinicalId, null, null, Common.QueueEntryState.State.ACTIVE, "0001", "", null, providerId);
            DataModel.QueueEntryCollection queueEntrycollection = new DataModel.QueueEntryCollection( agentInfo, queueEntryId );
            DataModel.QueueEntry queueEntry = queueEntrycollection[0];
            // A freshly generated Guid cannot equal providerId, so the entry's provider is left
            // off the allowed list. This option is set before the collector is built.
            agentInfo.Options["Provider_To_Send"] = new ArrayList {Guid.NewGuid().ToString()};
            GalraNo.Interfaces.BusinessLogicLayer.LabCollector labCollector = new GalraNo.Interfaces.BusinessLogicLayer.LabCollector( agentInfo );
            labCollector.Collect( iREM, queueEntry );

            // Collect is expected to change State and Comments on this same queueEntry object.
            Assert.IsTrue( queueEntry.State == Common.QueueEntryState.State.IGNORED.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!" );
            Assert.IsTrue(queueEntry.Comments.Contains("is not on the list of providers to be exported to by this lab export agent"));
        }
    }
}
