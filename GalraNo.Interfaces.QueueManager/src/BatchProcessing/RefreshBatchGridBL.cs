/*
 * Refreshes the batch grid for the current user. Users without the BatchExport permission get no
 * refresh, and everyone else sees the batch queue table the repository returns for their
 * enterprise and practice.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class RefreshBatchGridBL : IRefreshBatchGridBL
    {
        public RefreshBatchGridBL(IUser user, IBatchGrid grid, IBatchProcessingRepository repository)
        {
            if (user == null)
                throw new ArgumentNullException("User");

            if (grid == null)
                throw new ArgumentNullException("BatchGrid");

            if (repository == null)
                throw new ArgumentNullException("Repository");

            User = user;
            Grid = grid;
            Repository = repository;
        }

        private IUser User { get; set; }
        private IBatchGrid Grid { get; set; }
        private IBatchProcessingRepository Repository { get; set; }

        public void RefreshBatches()
        {
            // Without the permission, the grid keeps whatever it already shows and is not cleared.
            if (!User.Permissions.BatchExport)
                return;

            // The table is filtered by enterprise and practice, not by user id.
            var userBatches = Repository.GetBatchQueueTable(User.EnterpriseId, User.PracticeId);
            Grid.SetSmartDataTable(userBatches);
        }
    }
}
