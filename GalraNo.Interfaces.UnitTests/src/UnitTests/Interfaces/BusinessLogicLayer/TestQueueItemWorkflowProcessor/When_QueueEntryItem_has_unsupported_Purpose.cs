/*
 * An entry whose Type is Purpose.Unknown, with skipping enabled and no mocks set up, is expected
 * to end in ERROR with a comment saying the event is not implemented.
 */
using GalraNo.Core;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.TestQueueItemWorkflowProcessor
{
    [TestFixture]
    public class When_QueueEntryItem_has_unsupported_Purpose : When_using_QueueItemWorkflowProcessor
    {
        protected override void SetupQueueEntry()
        {
            queueEntry.Type = Purpose.Unknown.ToString();
        }

        /// <summary>
        /// No business-logic call is expected for an unsupported purpose, so no stubs are needed.
        /// </summary>
        protected override void SetupMocks()
        { }

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");
        }

        [Test]
        public void Should_set_QueueEntry_State_to_ERROR()
        {
            queueEntry.State.ShouldBeEqualTo(QueueEntryState.State.ERROR.ToString());
        }

        [Test]
        public void Should_set_Comment_to_Exception()
        {
            Assert.That(queueEntry.Comments, Is.StringContaining("does not implement event"));
        }
    }
}
