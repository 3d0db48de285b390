/*
 * Tests MessageSelectionMediator, which broadcasts a message selection to registered listeners
 * and, for a single selection, fetches missing data and updates the message. SetUp creates fresh
 * mocks and an empty selection, while each test constructs the mediator itself so that the
 * null-argument tests can clear a dependency first. The fill tests give a single IntrfQueueMessage
 * carrying only QueueId "5". They expect the mediator to call GetQueueInterfaceRow("5") and expose
 * the row's text fields through SelectedMessages. Selections of two messages are expected to skip
 * both the repository lookup and UpdateMessage, while listeners are notified in every case.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Permissions
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Core;
    using GalraNo.Interfaces.QueueManager.Permissions;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    public class TestMessageSelectionMediator
    {
        private IMessageSelectionListener<IMessage> listener1;
        private IMessageSelectionListener<IMessage> listener2;
        private IIntrfQueueRepository repository;
        private IMessageUpdater messageUpdater;
        private MessageSelectionMediator sut;
        private List<IMessage> selection;

        [SetUp]
        public void SetUp()
        {
            listener1 = MockRepository.GenerateMock<IMessageSelectionListener<IMessage>>();
            listener2 = MockRepository.GenerateMock<IMessageSelectionListener<IMessage>>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            messageUpdater = MockRepository.GenerateMock<IMessageUpdater>();
            // The broadcast and removal tests use this empty list unchanged, so listeners are
            // expected to be notified even when nothing is selected.
            selection = new List<IMessage>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Repository_Equals_Null_Throws_Exception()
        {
            // Each dependency is checked on its own: here the updater is a valid mock and only the
            // repository is null.
            repository = null;
            sut = new MessageSelectionMediator(messageUpdater, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Message_Updater_Equals_Null_Throws_Exception()
        {
            messageUpdater = null;
            sut = new MessageSelectionMediator(messageUpdater, repository);
        }

        [Test]
        public void Test_Broadcast_To_One_Listener()
        {
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Broadcast_To_Multiple_Listeners()
        {
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.AddSelectionListener(listener2);
            sut.NewMessageSelection(selection);
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
            listener2.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Remove_Listener()
        {
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.AddSelectionListener(listener2);
            // Removing one listener must leave the other registered, so listener2 is still
            // notified while listener1 is not.
            sut.RemoveSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            listener1.AssertWasNotCalled(x => x.NewMessageSelection(selection));
            listener2.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Message_Is_Filled_When_Message_Is_Incomplete_And_Single_Selection()
        {
            // The expected key "5" matches the QueueId set by GetEmptyMessage, so the lookup
            // returns the filled mock row.
            repository.Expect(r => r.GetQueueInterfaceRow("5")).Return(GetFilledMessage());
            selection = new List<IMessage>() { GetEmptyMessage() };
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            repository.AssertWasCalled(r => r.GetQueueInterfaceRow("5"));
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
            // The values asserted here come from the mock returned by the repository. This shows
            // that SelectedMessages holds the filled data rather than the empty message that was
            // passed in.
            Assert.AreEqual("5", sut.SelectedMessages[0].QueueId);
            Assert.AreEqual("Message_Original", sut.SelectedMessages[0].OriginalIREM);
            Assert.AreEqual("Message_Modified", sut.SelectedMessages[0].ModifiedIREM);
            Assert.AreEqual("External_Message", sut.SelectedMessages[0].ExternalMessage);
        }

        [Test]
        public void Test_Message_Is_Not_Filled_When_Not_Single_Selection()
        {
            // The repository is primed as in the single-selection test, so a missing call with two
            // incomplete messages is due to the selection size alone.
            repository.Expect(r => r.GetQueueInterfaceRow("5")).Return(GetFilledMessage());
            selection = new List<IMessage>() { GetEmptyMessage(), GetEmptyMessage() };
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow("5"));
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Message_Is_Not_Filled_When_Not_Required()
        {
            // A row whose fields are already populated must not trigger a repository lookup even
            // for a single selection.
            selection = new List<IMessage>() { GetFilledMessage() };
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow("5"));
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Message_Is_Updated_With_Single_Selection()
        {
            selection = new List<IMessage>() { GetFilledMessage() };
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            // UpdateMessage must receive the very instance that was selected, checked by argument
            // equality on the mock.
            messageUpdater.AssertWasCalled(u => u.UpdateMessage(selection[0]));
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        [Test]
        public void Test_Message_Is_Not_Updated_With_Multiple_Selection()
        {
            selection = new List<IMessage>() { GetFilledMessage(), GetFilledMessage() };
            sut = new MessageSelectionMediator(messageUpdater, repository);
            sut.AddSelectionListener(listener1);
            sut.NewMessageSelection(selection);

            // Both selected instances are checked, so an update on either message of a two-message
            // selection fails the test.
            messageUpdater.AssertWasNotCalled(u => u.UpdateMessage(selection[0]));
            messageUpdater.AssertWasNotCalled(u => u.UpdateMessage(selection[1]));
            listener1.AssertWasCalled(x => x.NewMessageSelection(selection));
        }

        /// <summary>
        /// Only QueueId is set and the message text fields are left at their defaults; the fill
        /// tests rely on this to make the mediator look the row up.
        /// </summary>
        private IMessage GetEmptyMessage()
        {
            return new IntrfQueueMessage
            {
                QueueId = "5"
            };
        }

        private IMessageRow GetFilledMessage()
        {
            // Expect on a GenerateMock mock fixes the value each property returns, so every filled
            // row reports QueueId "5" and the same three text fields.
            var message = MockRepository.GenerateMock<IMessageRow>();
            message.Expect(x => x.QueueId).Return("5");
            message.Expect(x => x.OriginalIREM).Return("Message_Original");
            message.Expect(x => x.ModifiedIREM).Return("Message_Modified");
            message.Expect(x => x.ExternalMessage).Return("External_Message");
            return message;
        }
    }
}
