/*
 * Message grid that is filled from a SmartDataTable. It returns its messages, shows auto-match
 * results, selects rows by queue ID and lists summaries of its active filters.
 */
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface IGridUI
    {
        List<ActiveFilterSummary> ActiveFilterSummaryList { get; }

        void SetSmartDataTable(SmartDataTable table);

        List<IMessage> GetAllMessages();

        void SetAutoMatches(List<AutoMatchID> matchList);

        /// <summary>
        /// Selects rows by queue ID; IOrphanedViewGridUI extends this grid with checked-row IDs.
        /// </summary>
        void SelectIDs(List<string> queueIdList);
    }
}
