/*
 * Generic callback that receives the newly selected items as a list; the mediators use it with
 * IMessage or IBatch.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IMessageSelectionListener<T>
    {
        void NewMessageSelection(List<T> selectedMessages);
    }
}
