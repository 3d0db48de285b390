/*
 * Holds the current message selection and passes it on to registered listeners. When exactly one
 * message is selected and its OriginalIREM is empty, the message's OriginalIREM, ModifiedIREM and
 * ExternalMessage are filled from the repository row for its QueueId. That single message then
 * goes to the updater, and only after that is the selection broadcast, so listeners get a filled
 * message. Selections of zero or several messages are broadcast as given. The list passed in
 * becomes the selection itself, and ReBroadcastSelection resends it to whichever listeners are
 * registered at that moment.
 */
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Database;
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    public class MessageSelectionMediator : IMessageSelectionMediator<IMessage>
    {
        /// <summary>
        /// Listeners are kept in registration order. The add and remove methods keep each listener
        /// in the list at most once, so a broadcast reaches each one a single time.
        /// </summary>
        List<IMessageSelectionListener<IMessage>> listeners = new List<IMessageSelectionListener<IMessage>>();
        List<IMessage> messagesSelected = new List<IMessage>();

        /// <summary>
        /// Builds the default updater and a repository whose logging goes to the default log
        /// target, then hands both to the injecting constructor.
        /// </summary>
        public MessageSelectionMediator() : this(
            new MessageUpdater(),
            new IntrfQueueRepository(new LogWriterWrapper(Logger.DefaultLogTarget)))
        {
            return;
        }

        public MessageSelectionMediator(
            IMessageUpdater updater, 
            IIntrfQueueRepository repository)
        {
            if (updater == null)
            {
                throw new ArgumentNullException("MessageUpdater");
            }

            if (repository == null)
            {
                throw new ArgumentNullException("IntrfQueueRepository");
            }


            Repository = repository;
            MessageUpdater = updater;
        }

        public IMessageUpdater MessageUpdater
        {
            get;
            set;
        }

        public IIntrfQueueRepository Repository
        {
            get;
            set;
        }

        /// <summary>
        /// The repository lookup runs only for a single selection whose OriginalIREM is empty, so a
        /// message that is already filled is not fetched again when it is reselected.
        /// </summary>
        public void NewMessageSelection(List<IMessage> messages)
        {
            messagesSelected = messages;
            if (messagesSelected.Count == 1)
            {
                if (messagesSelected[0].OriginalIREM == string.Empty)
                {
                    FillMessage(messagesSelected[0]);
                }
                MessageUpdater.UpdateMessage(messagesSelected[0]);
            }
            BroadcastSelection(messagesSelected);
        }

        public void BroadcastSelection(List<IMessage> selectedMessages)
        {

            foreach (IMessageSelectionListener<IMessage> listener in listeners)
            {
                listener.NewMessageSelection(selectedMessages);
            }
        }

        public void AddSelectionListener(IMessageSelectionListener<IMessage> listener)
        {
            if (!listeners.Contains(listener))
            {
                listeners.Add(listener);                
            }
        }

        public void RemoveSelectionListener(IMessageSelectionListener<IMessage> listener)
        {
            if (listeners.Contains(listener))
            {
                listeners.Remove(listener);
            }
        }

        public void ReBroadcastSelection()
        {
            BroadcastSelection(SelectedMessages);
        }

        void FillMessage(IMessage message)
        {
            var row = Repository.GetQueueInterfaceRow(message.QueueId);
            message.OriginalIREM = row.OriginalIREM;
            message.ModifiedIREM = row.ModifiedIREM;
            message.ExternalMessage = row.ExternalMessage;
        }

        public List<IMessage> SelectedMessages
        {
            get { return this.messagesSelected; }
        }
    }
}
