/*
 * Message grid that also reports the queue IDs of rows that are both checked and visible.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.OrphanedView
{
    public interface IOrphanedViewGridUI : IGridUI
    {
        List<string> CheckedVisibleQueueIds { get; }
    }
}
