/*
 * Shared context for the workflow processor tests. setupContext commits a blank queue row,
 * re-creates a test person, and lets the subclass set up mocks and then the entry type. It then
 * builds the processor with the mocked notifier and business logic and starts it. act raises
 * OnQueueEntryAvailable once with the prepared entry. Every subclass also inherits a check that
 * the stored row matches the entry's final state and comments, and TearDown deletes that row by
 * its QueueID.
 */
using System;
using GalraNo.Core;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Data;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.TestQueueItemWorkflowProcessor
{
    public abstract class When_using_QueueItemWorkflowProcessor : AgentBasedTestContext<QueueItemWorkflowProcessor>
    {
        protected QueueEntryEventArgs queueEntryEventArgs;

        protected QueueEntry queueEntry;

        protected abstract void SetupQueueEntry();

        protected abstract void SetupMocks();

        public override void setupContext()
        {
            base.setupContext();
            // The entry must exist before SetupMocks runs, because the expectations in subclasses
            // refer to queueEntry.
            CreateNewQueueItem();
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.AddPerson(AgentInfo, Helpers.LastName, "UnitTest");

            // SetupMocks runs before SetupQueueEntry, so the mocks are ready before the entry type
            // is set and the processor is built.
            SetupMocks();
            SetupQueueEntry();
            queueEntryEventArgs = new QueueEntryEventArgs(queueEntry);
            // The processor receives the same mocked instances that the subclasses set up and that
            // act raises the event on.
            sut = new QueueItemWorkflowProcessor(AgentInfo, Mocked<IQueueEntryNotifier>(), Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>());
            sut.Start();
        }

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.Options["Practice_Id"] = new NGValue("0001");
        }

        private void CreateNewQueueItem()
        {
            var queueMgr = new QueueEntryCollection(AgentInfo);
            queueEntry = queueMgr.New();
            queueEntry.CreatedBy = 0;
            queueEntry.ModifiedBy = 0;
            queueEntry.CreateTimeStamp = DateTime.Now;
            queueEntry.ModifyTimeStamp = DateTime.Now;
            queueMgr.AddToCollection(queueEntry);

            using (var dbc = AgentInfo.CreateDBClient())
            {
                queueMgr.Commit(dbc);
            }
        }

        public override void act()
        {
            // Raises the mocked notifier's event, which is how the started processor receives the
            // entry.
            Mocked<IQueueEntryNotifier>().Raise(notifier => notifier.OnQueueEntryAvailable += null, this, queueEntryEventArgs);
        }

        [TearDown]
        public void TearDown()
        {
            using (var dbc = AgentInfo.CreateDBClient())
            {
                // Only this test's row is deleted, by QueueID. Other rows in the table are left
                // alone.
                dbc.ExecuteNonQuery("delete from intrf_queue where queue_id = @queueId",
                    new SmartParam("@queueId", queueEntry.QueueID));
            }
        }

        [Test]
        public void Should_commit_QueueEntry_to_database()
        {
            // Reloads the row by QueueID, so equal State and Comments show that the processor
            // committed its changes to the database.
            QueueEntry entry = new QueueEntryCollection(AgentInfo, queueEntry.QueueID)[0];

            entry.QueueID.ShouldBeEqualTo(queueEntry.QueueID);
            entry.State.ShouldBeEqualTo(queueEntry.State);
            entry.Comments.ShouldBeEqualTo(queueEntry.Comments);
        }
    }
}
