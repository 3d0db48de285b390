/*
 * Round-trips each listed QueueEntryState.State member through its ToString name and
 * MessageStateHelper.GetStateFromString, and checks that an unrecognised name throws.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Core 
{
    [TestFixture]
    internal class TestMessageStateHelper
    {
        [Test]
        public void Test_Message_State_Helper()
        {
            // The list is written out by hand rather than taken from the enum, so a new member is
            // covered only once a line is added here.
            Test_State(QueueEntryState.State.Inactive);
            Test_State(QueueEntryState.State.Processing);
            Test_State(QueueEntryState.State.Queued);
            Test_State(QueueEntryState.State.Sent);
            Test_State(QueueEntryState.State.Completed);
            Test_State(QueueEntryState.State.Hold);
            Test_State(QueueEntryState.State.Processed);
            Test_State(QueueEntryState.State.Error);
            Test_State(QueueEntryState.State.New);
            Test_State(QueueEntryState.State.Acknowledgment_Received);
            Test_State(QueueEntryState.State.Acknowledgment_Sent);

        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void Test_Error_Case()
        {
            // The attribute names System.Exception as the type the parse must throw for a name
            // that matches no state.
            MessageStateHelper.GetStateFromString("Whatever");
        }

        private void Test_State(QueueEntryState.State state)
        {
            // Feeding state.ToString() means the parse must accept the exact enum member names,
            // underscores included, as in Acknowledgment_Received.
            Assert.AreEqual(state, MessageStateHelper.GetStateFromString(state.ToString()));
        }
    }
}
