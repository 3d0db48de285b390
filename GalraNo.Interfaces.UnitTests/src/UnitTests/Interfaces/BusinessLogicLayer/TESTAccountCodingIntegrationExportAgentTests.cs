/*
 * Checks that a started QueueItemWorkflowProcessorForAvaility passes a queue entry, raised by its
 * notifier, to the query-and-retrieve business logic. The abstract base loads a test patient into
 * a CCDImport queue entry, lets a subclass register mock expectations, then builds and starts the
 * processor with a mocked notifier and a mocked business-logic object. act raises the notifier's
 * OnQueueEntryAvailable event with arguments that wrap the entry. The concrete fixture expects
 * Process to receive that same entry.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    using System;
    using System.Collections;
    using GalraNo.Core.Logging;
    using GalraNo.Core.Xml;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using NUnit.Framework;
    using Rhino.Mocks;

    public abstract class When_using_QueueItemWorkflowProcessor_for_Availity : AgentBasedTestContext<QueueItemWorkflowProcessorForAvaility>
    {
        protected QueueEntryEventArgs queueEntryEventArgs;
        protected QueueEntry queueEntry;
        /// <summary>
        /// Set in SetAgentOptions and used by CreateNewQueueItem, so SetAgentOptions must run
        /// before setupContext, or the queue item is created with a null agent.
        /// </summary>
        protected AgentInfo agentInfo;

        protected abstract void SetupMocks();

        public override void setupContext()
        {
            base.setupContext();

            this.CreateNewQueueItem();
            // Expectations are registered before the processor is created and before act raises
            // the event.
            this.SetupMocks();

            // If CreateNewQueueItem found no row, queueEntry is still null here and the event
            // arguments carry null.
            queueEntryEventArgs = new QueueEntryEventArgs(queueEntry);
            sut = new QueueItemWorkflowProcessorForAvaility(
                AgentInfo, 
                Mocked<IQueueEntryNotifier>(),
                Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>()
                );
            // The processor is started during setup, so act only has to raise the notifier event.
            sut.Start();
        }

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();

            // The user, practice and system-name options below go on this loaded agent, which is
            // used to create the queue item; the remaining options go on the base AgentInfo, which
            // is the one given to the processor.
            this.agentInfo = UnitTest.Helpers.InitExistingAgent("UnitTests_CCD_QueryRetrieve_ExchangeAgent_For_Availity");
            this.agentInfo.Options["Interface_User_Id"] = 0;
            this.agentInfo.Options["Practice_Id"] = "0001";
            this.agentInfo.Options["External_System_Name"] = "Pennsylvania";
            AgentInfo.Options["Location_To_Send"] = new ArrayList() { UnitTest.Helpers.TestLocation.ToString() };
            AgentInfo.Options["Systems_To_Send"] = new ArrayList() { "Orchard" };
            AgentInfo.Options["Use_Code_Xref"] = "No";
            AgentInfo.Options["Use_Mstr_List_Xref"] = "No";
            AgentInfo.Options["Export_Patient_Encounter"] = true;
            AgentInfo.Options["Export_Ins_From_Person_Payer"] = false;
            AgentInfo.Options["Export_Patient_Insurance"] = true;
            AgentInfo.Options["External_System_Name"] = "SampleHie";
            AgentInfo.Options["Discovery_Service_Url"] = "http://localhost/HieGateway/HieGatewayDiscoveryService.svc";
            AgentInfo.Options["Skip_Message_On_Unhandled_Error"] = "Yes";
            AgentInfo.Options["Practice_Id"] = "0001";
            AgentInfo.Options["Xds_Class_Code_Inclusion_List"] = new ArrayList() { "classCode1", "classCode2" };
            AgentInfo.Options["Xds_Document_Creation_TimeFrame"] = "LastMonth";
            AgentInfo.Options["Include_Document_Relationship"] = "Yes";
        }

        private void CreateNewQueueItem()
        {
            Guid savedPatientId, savedEncounterId;
            EZDom payload = new EZDom();
            // The out parameter replaces the EZDom created above with the loaded patient payload,
            // whose XML becomes the queue entry payload.
            UnitTest.DBHelpers.LoadTestPatient(agentInfo, out savedPatientId, out payload, out savedEncounterId, false);
            // The entry is stored with empty encounter and linked ids; the encounter and provider
            // are assigned to the loaded entry afterwards.
            Guid savedQueueItemId = UnitTest.DBHelpers.AddQueueEntry(agentInfo, savedPatientId, Guid.Empty, Purpose.CCDImport, Guid.Empty, payload.InnerXml);
            QueueEntryCollection queueItemCollection = new QueueEntryCollection(agentInfo, savedQueueItemId);

            // Guards against an empty collection, in which case queueEntry keeps its previous
            // value.
            if (queueItemCollection.Count > 0)
            {
                queueEntry = queueItemCollection[0];
                queueEntry.EncounterID = savedEncounterId;
                queueEntry.ProviderID = UnitTest.DBHelpers.ProviderId;
            }
        }

        public override void act()
        {
            // In Rhino Mocks, the += null lambda names the event to raise on the mock; the test
            // object is passed as the sender.
            Mocked<IQueueEntryNotifier>().Raise(notifier => notifier.OnQueueEntryAvailable += null, this, queueEntryEventArgs);
        }

        [TearDown]
        public void TearDown()
        {
            // Removes test patients by the shared test last name rather than by id.
            UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);
        }
    }

    [TestFixture]
    public class When_QueueEntryAvailable_for_QueryAndRetrieveDocuments_for_Availity : When_using_QueueItemWorkflowProcessor_for_Availity
    {
        protected override void SetupMocks()
        {
            // The expectation matches only a call whose argument equals the entry created in
            // setup.
            Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>().Expect(bl => bl.Process(Arg<QueueEntry>.Is.Equal(queueEntry)));
        }
    }
}
