/*
 * Batch grid that is filled from a SmartDataTable and returns its rows as IBatchRow items.
 */
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing
{
    public interface IBatchGrid
    {
        void SetSmartDataTable(SmartDataTable table);

        List<IBatchRow> GetAllRows();
    }
}
