/*
 * Sits between batch selection and the batch menus. As a selection listener it receives each new
 * batch selection and asks the engine for a fresh BatchMenuState using the current
 * UserPermissions. It stores that state and pushes it to every registered menu. UserPermissions is
 * set from outside, and while it is null the engine returns the all-false state.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    public class BatchGuiPermissionsMediator : IBatchGuiPermissionsMediator, IMessageSelectionListener<IBatch>
    {
        /// <summary>
        /// Uses the default BatchGuiPermissionsEngine; the other constructor lets a different
        /// engine be supplied.
        /// </summary>
        public BatchGuiPermissionsMediator()
            : this(new BatchGuiPermissionsEngine())
        {
        }

        public BatchGuiPermissionsMediator(IBatchGuiPermissionsEngine engine)
        {
            if (engine == null)
            {
                throw new ArgumentNullException("BatchGuiPermissionsEngine");
            }

            this.GuiPermissionsEngine = engine;
            this.Listeners = new List<IBatchMenu>();
            // CurrentState is not sent on AddListener, so a newly added menu receives a state only
            // at the next selection.
            this.CurrentState = new BatchMenuState();
        }

        public IUserPermissions UserPermissions { get; set; }

        public List<IBatch> SelectedBatches { get; set; }

        public IBatchGuiPermissionsEngine GuiPermissionsEngine { get; set; }

        private List<IBatchMenu> Listeners { get; set; }

        private BatchMenuState CurrentState { get; set; }

        public void AddListener(IBatchMenu uiMenu)
        {
            // Duplicate registrations are ignored, so each menu gets one SetMenuState per
            // selection.
            if (!this.Listeners.Contains(uiMenu))
            {
                this.Listeners.Add(uiMenu);
            }
        }

        public void RemoveListener(IBatchMenu uiMenu)
        {
            if (this.Listeners.Contains(uiMenu))
            {
                this.Listeners.Remove(uiMenu);
            }
        }

        public void NewMessageSelection(List<IBatch> selectedMessages)
        {
            this.SelectedBatches = selectedMessages;

            // The state is recomputed before the broadcast, so menus receive the state for this
            // selection and not the previous one.
            this.ReprocessGuiPermissions();
            this.BroadcastNewPermissions();
        }

        private void ReprocessGuiPermissions()
        {
            this.CurrentState = this.GuiPermissionsEngine.CreateMenuState(this.SelectedBatches, this.UserPermissions);
        }

        private void BroadcastNewPermissions()
        {
            foreach (IBatchMenu menu in this.Listeners)
            {
                menu.SetMenuState(this.CurrentState);
            }
        }
    }
}
