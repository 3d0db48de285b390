/*
 * Acts as both selector and listener, so it can sit between a selection source and further
 * listeners, and exposes SelectedMessages read-only.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IMessageSelectionMediator<T> : IMessageSelector<T>, IMessageSelectionListener<T>
    {
        List<T> SelectedMessages { get; }
    }
}
