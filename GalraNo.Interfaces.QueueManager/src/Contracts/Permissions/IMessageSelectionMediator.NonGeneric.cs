/*
 * Describes a selection broadcast: a selector registers listeners and pushes each new list of
 * selected messages to them, and the mediator acts as both while exposing the current selection.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IMessageSelectionMediator : IMessageSelector, IMessageSelectionListener
    {
        List<IMessage> SelectedMessages { get; }
    }

    public interface IMessageSelector
    {
        void BroadcastSelection(List<IMessage> messages);
        void AddSelectionListener(IMessageSelectionListener listener);
        void RemoveSelectionListener(IMessageSelectionListener listener);
    }

    public interface IMessageSelectionListener
    {
        void NewMessageSelection(List<IMessage> selectedMessages);
    }
}
