/*
 * Reloads the queue grid on demand. The constructor receives every collaborator and keeps it in a
 * property. When the user has view permission, Refresh fetches the queue table and hands it to the
 * grid. It then reports visible and total row counts and sets a flag for whether orphaned records
 * exist. The fetch uses the user's enterprise and practice, the grid's active filters, the
 * preferred maximum row count and the newest-first setting. The table, total count and orphan
 * count come from three separate repository queries, each reading GridUI.ActiveFilterSummaryList
 * at the moment it runs.
 */
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.LocalUserSettings;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class RefreshBusinessLogic : IRefreshBusinessLogic
    {
        public RefreshBusinessLogic(IUser user, IGridUI gridUI, IIntrfQueueRepository repository,
            ILocalUserSettings localUserSettings, ICoreLogger logger, IPreferences preferences,
            IRowCountListener rowCountListener, IOrphanedRecordsListener orphanedRecordsListener)
        {
            // Each dependency is checked up front, so a missing one fails construction with an
            // ArgumentNullException naming it, instead of failing later inside Refresh.
            if (user == null) throw new System.ArgumentNullException("User");
            if (gridUI == null) throw new System.ArgumentNullException("GridUI");
            if (repository == null) throw new System.ArgumentNullException("IntrfQueueRepository");
            if (localUserSettings == null) throw new System.ArgumentNullException("LocalUserSettings");
            if (logger == null) throw new System.ArgumentNullException("Logger");
            if (preferences == null) throw new System.ArgumentNullException("Preferences");
            if (rowCountListener == null) throw new System.ArgumentNullException("RowCountListener");
            if (orphanedRecordsListener == null) throw new System.ArgumentNullException("OrphanedRecordsListener");

            User = user;
            GridUI = gridUI;
            IntrfRepository = repository;
            LocalUserSettings = localUserSettings;
            Logger = logger;
            Preferences = preferences;
            RowCountListener = rowCountListener;
            OrphanedRecordsListener = orphanedRecordsListener;
        }

        public void Refresh()
        {
            Logger.Trace("HTBusinessLogic.Refresh Called");
            
            // Without view permission nothing is queried, and the grid, the counts and the orphan
            // flag keep whatever they last showed.
            if (User.Permissions.View)
            {
                SmartDataTable tbl = GetQueueTable();
                // The table is handed to the grid before the counts are computed, and the same
                // table instance is used for the visible count.
                GridUI.SetSmartDataTable(tbl);
                UpdateVisibleRowCounts(tbl);
               
                // Unlike the table and total count queries, the orphan count query gets only the
                // filter list, not the enterprise or practice ids.
                int count = GetOrphanedRowCount();
                UpdateOrphanedRowCount(count);
            }

            Logger.Trace("HTBusinessLogic.Refresh Exited");
        }

        #region private members

        private IUser User { get; set; }
        /// <summary>
        /// Public, unlike the other dependencies, and read again by each query for its current
        /// filter list.
        /// </summary>
        public IGridUI GridUI { get; set; }
        private IIntrfQueueRepository IntrfRepository { get; set; }
        private ILocalUserSettings LocalUserSettings { get; set; }
        private ICoreLogger Logger { get; set; }
        private IPreferences Preferences { get; set; }
        private IRowCountListener RowCountListener { get; set; }
        private IOrphanedRecordsListener OrphanedRecordsListener { get; set; }

        /// <summary>
        /// MaxRowsViewable is passed to the repository with the query, so the returned table may
        /// hold fewer rows than the total count.
        /// </summary>
        private SmartDataTable GetQueueTable()
        {
            return IntrfRepository.GetQueueInterfaceTable(User.EnterpriseId, User.PracticeId, GridUI.ActiveFilterSummaryList, 
                                        Preferences.MaxRowsViewable, LocalUserSettings.MainApp.ViewNewest);
        }

        private int GetOrphanedRowCount()
        {
            return IntrfRepository.GetQueueInterfaceOrphanTableCount(GridUI.ActiveFilterSummaryList);
        }

        private int GetTotalRowCount()
        {
            return IntrfRepository.GetQueueInterfaceTableCount(User.EnterpriseId, User.PracticeId,
                                                               GridUI.ActiveFilterSummaryList);
        }

        /// <summary>
        /// The total comes from its own count query, while the visible count is the size of the
        /// fetched table. For example, if 200 rows come back out of 500 matching, the listener
        /// receives 200 and 500.
        /// </summary>
        private void UpdateVisibleRowCounts(SmartDataTable table)
        {
            int total = GetTotalRowCount();
            int visible = GetVisibleRowCount(table);

            RowCountListener.SetVisibleAndTotalRowCounts(visible, total);
        }

        private int GetVisibleRowCount(SmartDataTable table)
        {
            // A null table counts as zero visible rows instead of throwing.
            if (table == null)
            {
                return 0;
            }
            return table.Count;
        }

        private void UpdateOrphanedRowCount(int count)
        {
            // Only presence matters: a count of 1 or of 3 sets the indication to true, and 0
            // clears it.
            OrphanedRecordsListener.SetOrphanedRecordsIndication(count > 0);
        }
       
        #endregion
    }
}
