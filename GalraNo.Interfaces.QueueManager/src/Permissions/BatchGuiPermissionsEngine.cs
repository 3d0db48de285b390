/*
 * Computes the batch menu's enabled flags from the selected batches and the user's permissions.
 * CreateMenuState stores both inputs, refreshes the derived emptiness flag and the distinct batch
 * states, then builds a BatchMenuState. Every flag stays false without permissions or without
 * BatchExport. Otherwise every item is on except Finish, which depends on the selected states.
 */
namespace GalraNo.Interfaces.QueueManager.Permissions
{
    using System.Collections.Generic;
    using System.Linq;

    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;

    using GalraNo.Interfaces.Common;

    public class BatchGuiPermissionsEngine : IBatchGuiPermissionsEngine
    {
        public BatchMenuState CreateMenuState(List<IBatch> batches, IUserPermissions permissions)
        {
            // A null permissions object returns the all-false state before the inputs are stored,
            // so the properties keep the previous call's values.
            if (permissions == null)
            {
                return new BatchMenuState();
            }

            this.SelectedBatches = batches;
            this.UserPermissions = permissions;

            this.RefreshInternals();

            if (!this.GetBatchProcessingEnabled())
            {
                // All Values False by default
                return new BatchMenuState();
            }

            return new BatchMenuState()
            {
                BatchProcessingEnabled = true,
                NewClinicalSummaryEnabled = true,
                NewQRDAEnabled = true,
                FinishEnabled = GetFinishEnabled(),
                RefreshEnabled = true,
                AutoUpdateEnabled = true,
                ViewRunningBatchesEnabled = true,
            };
        }

        private List<IBatch> SelectedBatches { get; set; }

        private IUserPermissions UserPermissions { get; set; }

        /// <summary>
        /// Set by RefreshInternals; it is true for a null or zero-length selection.
        /// </summary>
        private bool EmptySelection { get; set; }

        private List<QuaviNiatryState.State> SelectedStates { get; set; }

        private void RefreshInternals()
        {
            this.EmptySelection = this.GetWhetherEmptySelection();
            this.SelectedStates = this.GetSelectedStates();
        }

        private bool GetWhetherEmptySelection()
        {
            return (this.SelectedBatches == null || this.SelectedBatches.Count == 0);
        }

        private List<QuaviNiatryState.State> GetSelectedStates()
        {
            return
                (from m in this.SelectedBatches
                 select m.State).Distinct().ToList();
        }

        private bool GetBatchProcessingEnabled()
        {
            return this.UserPermissions.BatchExport;
        }

        private bool GetFinishEnabled()
        {
            // All returns true on an empty list, so an empty selection enables Finish. Example:
            // states {Exported, Exported} reduce to one distinct Exported and give true, while any
            // other state in the list gives false.
            return this.SelectedStates.All(m => m == QuaviNiatryState.State.Exported);
        }
    }
}
