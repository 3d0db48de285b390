/*
 * Relays batch selections to registered listeners. NewMessageSelection stores the latest list and
 * forwards it to every listener, and ReBroadcastSelection resends the stored list on demand.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using System;

using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;

using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    public class BatchSelectionMediator : IMessageSelectionMediator<IBatch>, IMessageSelector<IBatch>, IMessageSelectionListener<IBatch>
    {
        private List<IMessageSelectionListener<IBatch>> listeners = new List<IMessageSelectionListener<IBatch>>();

        public List<IBatch> SelectedMessages { get; private set; }

        /// <summary>
        /// Forwards the list without storing it, so SelectedMessages changes only through
        /// NewMessageSelection.
        /// </summary>
        public void BroadcastSelection(List<IBatch> messages)
        {
            foreach (IMessageSelectionListener<IBatch> listener in listeners)
            {
                listener.NewMessageSelection(messages);
            }
        }

        public void AddSelectionListener(IMessageSelectionListener<IBatch> listener)
        {
            // Each listener is added once; duplicates are ignored, so no listener is notified
            // twice per broadcast.
            if (!listeners.Contains(listener))
            {
                listeners.Add(listener);
            }
        }

        public void RemoveSelectionListener(IMessageSelectionListener<IBatch> listener)
        {
            if (listeners.Contains(listener))
            {
                listeners.Remove(listener);
            }
        }

        public void NewMessageSelection(List<IBatch> selectedMessages)
        {
            this.SelectedMessages = selectedMessages;
            this.BroadcastSelection(selectedMessages);
        }
        
        public void ReBroadcastSelection()
        {
            // Before any selection arrives SelectedMessages is null, so listeners receive null
            // here.
            BroadcastSelection(SelectedMessages);
        }
    }
}
