/*
 * Repeats the throwing-business-logic case with Skip_Message_On_Unhandled_Error set to "Yes". Here
 * the processed entry is expected to end in ERROR, with the exception message as its comment and
 * one failure counted.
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
    public class When_QueryAndRetrieveDocuments_throws_Exception_and_skipping_messages_on_unhandled_errors : When_using_QueueItemWorkflowProcessor
    {
        private string exceptionInfo;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // This single option value is the only difference from the "No" fixture, and it flips
            // the expected state to ERROR.
            AgentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");
        }

        protected override void SetupQueueEntry()
        {
            queueEntry.Type = Purpose.QueryAndRetrieveDocuments.ToString();
        }

        protected override void SetupMocks()
        {
            exceptionInfo = "EXCEPTIONINFO";
            // The stub throws for whatever entry is passed to Process.
            Mocked<IQueryAndRetrieveHieDocumentsBusinessLogic>()
                .Stub(bl => bl.Process(Arg<QueueEntry>.Is.Anything))
                .Throw(new Exception(exceptionInfo));
        }

        [Test]
        public void Should_set_QueueEntry_State_to_ERROR()
        {
            queueEntry.State.ShouldBeEqualTo(QueueEntryState.State.ERROR.ToString());
        }

        [Test]
        public void Should_set_QueueEntry_Comment_to_QueueState_and_Exception()
        {
            // If FormatStr follows string.Format, "{1}" selects exceptionInfo and ignores State.
            queueEntry.Comments.ShouldBeEqualTo("{1}".FormatStr(queueEntry.State, exceptionInfo));
        }

        [Test]
        public void Should_update_failure_metrics()
        {
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
        }
    }
}
