/*
 * Checks the success path: raising the queue event must call the document business logic's Process
 * with exactly this entry, mark the entry COMPLETED, copy the state into its comments and count
 * one success.
 */
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using NUnit.Framework.Constraints;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.TestQueueItemWorkflowProcessor
{
    [TestFixture]
    public class When_QueueEntryAvailable_for_QueryAndRetrieveDocuments : When_using_QueueItemWorkflowProcessor
    {
        protected override void SetupMocks()
        {
            // The expectation captures queueEntry. This works because the base context creates the
            // entry before it calls SetupMocks.
            Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>()
                .Expect(bl => bl.Process(Arg<QueueEntry>.Is.Equal(queueEntry)));
        }

        protected override void SetupQueueEntry()
        {
            queueEntry.Type = Purpose.QueryAndRetrieveDocuments.ToString();
        }

        [Test]
        public void Should_call_QueryAndRetrieveDocuments_Process()
        {
            // Fails if Process was not called with an argument equal to queueEntry.
            Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>()
                .VerifyAllExpectations();
        }

        [Test]
        public void Should_set_QueueEntry_State_to_SUCCESS()
        {
            queueEntry.State.ShouldBeEqualTo(QueueEntryState.State.COMPLETED.ToString());
        }

        [Test]
        public void Should_set_comments_same_as_state()
        {
            queueEntry.Comments.ShouldBeEqualTo(queueEntry.State);
        }

        [Test]
        public void Should_update_success_metric()
        {
          AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(1);
        }
    }
}
