/*
 * With Skip_Message_On_Unhandled_Error set to "No" and the stubbed document business logic
 * throwing, the shared context raises one QueryAndRetrieveDocuments entry. The tests expect the
 * state not to be ERROR, the comments to carry the exception text, and one failure to be counted.
 */
using System;
using GalraNo.Core;
using GalraNo.Hie.Core.Extensions;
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
    public class When_QueryAndRetrieveDocuments_throws_Exception_and_not_skipping_messages_on_unhandled_errors : When_using_QueueItemWorkflowProcessor
    {
        /// <summary>
        /// The exception message is set in SetupMocks and reused by the comment assertion.
        /// </summary>
        private string exceptionInfo;
        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // The base options are applied first, so this value replaces any earlier one for the
            // same key.
            AgentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("No");
        }

        protected override void SetupQueueEntry()
        {
            queueEntry.Type = Purpose.QueryAndRetrieveDocuments.ToString();
        }

        protected override void SetupMocks()
        {
            exceptionInfo = "EXCEPTIONINFO";
            // Any QueueEntry passed to Process causes the stub to throw.
            Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>()
                .Stub(bl => bl.Process(Arg<QueueEntry>.Is.Anything))
                .Throw(new Exception(exceptionInfo));
        }

        [Test]
        public void Should_not_set_QueueEntry_State_to_ERROR()
        {
            queueEntry.State.ShouldNotEqualTo(QueueEntryState.State.ERROR.ToString());
        }

        [Test]
        public void Should_set_QueueEntry_Comment_to_QueueState_and_Exception()
        {
            // If FormatStr follows string.Format, "{1}" picks the second argument, so the expected
            // comment is just "EXCEPTIONINFO" and State is not used.
            queueEntry.Comments.ShouldBeEqualTo("{1}".FormatStr(queueEntry.State, exceptionInfo));
        }

        [Test]
        public void Should_update_failure_metrics()
        {
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
        }
    }
}
