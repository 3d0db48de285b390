/*
 * Loads orphaned queue rows into the orphan grid and hands the user's checked rows to the business
 * logic for claiming. Refresh reads the grid's active filters, fetches a table limited by
 * Preferences.MaxRowsViewable, gives it to the grid and then reports visible and total counts to
 * the row-count listener. ClaimOwnerShip does not call Refresh, so callers refresh to show the new
 * ownership.
 */
using System;

using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.Contracts.UI.OrphanedView;
using GalraNo.Core.Logging;

namespace  GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class OrphanedViewController : IOrphanedViewController
    {
		/// <summary>
		/// All six dependencies are required; any null one throws ArgumentNullException.
		/// </summary>
		public OrphanedViewController(ICoreLogger logger, IOrphanedRecordBusinessLogic bl, IIntrfQueueRepository repository, IOrphanedViewGridUI gridUI, IPreferences preferences, IRowCountListener rowCountListener)
		{
			if (logger == null) { throw new ArgumentNullException("Logger"); }
			if (bl == null) { throw new ArgumentNullException("OrphanedRecordBusinessLogic"); }
			if (repository == null) { throw new ArgumentNullException("IntrfQueueRepository"); }
			if (gridUI == null) { throw new ArgumentNullException("OrphanedViewGridUI"); }
			if (preferences == null) { throw new ArgumentNullException("Preferences"); }
			if (rowCountListener == null) { throw new ArgumentNullException("RowCountListener"); }
			Logger = logger;
			BusinessLogic = bl;
			Repository = repository;
			GridUI = gridUI;
			Preferences = preferences;
		    RowCountListener = rowCountListener;
		}

		#region properties

        private ICoreLogger Logger { get; set; }
        private IOrphanedRecordBusinessLogic BusinessLogic { get; set; }
		private IIntrfQueueRepository Repository { get; set; }
		private IOrphanedViewGridUI GridUI { get; set; }
		private IPreferences Preferences { get; set; }
		private IRowCountListener RowCountListener { get; set; }
		
		#endregion

		public void Initialize()
		{
			Refresh();
		}

	    public OrphanActionResult ClaimOwnerShip()
	    {
			// Only rows that are both checked and visible in the grid are claimed; the business
			// logic's result is returned unchanged.
			var claimableQueueIds = GridUI.CheckedVisibleQueueIds;
		 	var taskResult = BusinessLogic.ClaimOrphanedRecords(claimableQueueIds); 
			return taskResult;
	    }

		public void Refresh()
		{
			var summaries = GridUI.ActiveFilterSummaryList;
			// The same filter list feeds the count query in GetTotalOrphanedRowCount, which is
			// given no row limit, so the total can be larger than the table shown.
			var table = Repository.GetQueueInterfaceOrphanTable(summaries, Preferences.MaxRowsViewable);
			GridUI.SetSmartDataTable(table);
			UpdateVisibleRowCounts(table);
		}

        private int GetTotalOrphanedRowCount()
        {
            return Repository.GetQueueInterfaceOrphanTableCount(GridUI.ActiveFilterSummaryList);
        }

        /// <summary>
        /// Runs a second repository query for the total on each refresh; for example a 200-row
        /// table with a total of 950 reports 200 visible of 950.
        /// </summary>
        private void UpdateVisibleRowCounts(GalraNo.Data.SmartDataTable table)
        {
            int totalRowCount = GetTotalOrphanedRowCount();
            int visibleRowCount = GetVisibleRowCount(table);
            RowCountListener.SetVisibleAndTotalRowCounts(visibleRowCount, totalRowCount);
        }

	    private int GetVisibleRowCount(GalraNo.Data.SmartDataTable table)
	    {
		    // A null table is counted as zero visible rows rather than throwing.
		    if (table == null)
		    {
			    return 0;
		    }
		    return table.Count;
	    }
    }
}
