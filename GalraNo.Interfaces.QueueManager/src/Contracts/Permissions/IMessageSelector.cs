/*
 * Publishes selections to registered listeners; ReBroadcastSelection takes no list, unlike
 * BroadcastSelection, so any selection it sends must come from the implementation.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IMessageSelector<T>
    {
        void BroadcastSelection(List<T> messages);

        void ReBroadcastSelection();

        void AddSelectionListener(IMessageSelectionListener<T> listener);

        void RemoveSelectionListener(IMessageSelectionListener<T> listener);
    }
}
