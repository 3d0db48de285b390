using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;

namespace GalraNo.Interfaces.QueueManager.Permissions
{
    /// <summary>
    /// Listens for message selection changes and pushes a recomputed menu state to every registered
    /// menu (the message counterpart of BatchGuiPermissionsMediator; its own source was not in the
    /// repo, so it is written after that one and the IGuiPermissionsMediator contract).
    /// </summary>
    public class GuiPermissionsMediator : IGuiPermissionsMediator
    {
        public GuiPermissionsMediator()
            : this(new GuiPermissionsEngine())
        {
        }

        public GuiPermissionsMediator(IGuiPermissionsEngine engine)
        {
            if (engine == null)
            {
                throw new ArgumentNullException("GuiPermissionsEngine");
            }

            this.GuiPermissionsEngine = engine;
            this.Listeners = new List<IHoldingTankMenu>();
            this.SelectedMessages = new List<IMessage>();
            this.CurrentState = new HoldingTankMenuState();
        }

        public IUserPermissions UserPermissions { get; set; }

        public List<IMessage> SelectedMessages { get; set; }

        public IGuiPermissionsEngine GuiPermissionsEngine { get; set; }

        private List<IHoldingTankMenu> Listeners { get; set; }

        private HoldingTankMenuState CurrentState { get; set; }

        /// <summary>Duplicate registrations are ignored, so a menu receives each state once.</summary>
        public void AddListener(IHoldingTankMenu uiMenu)
        {
            if (!this.Listeners.Contains(uiMenu))
            {
                this.Listeners.Add(uiMenu);
            }
        }

        public void RemoveListener(IHoldingTankMenu uiMenu)
        {
            this.Listeners.Remove(uiMenu);
        }

        public void NewMessageSelection(List<IMessage> selectedMessages)
        {
            this.SelectedMessages = selectedMessages;
            this.CurrentState = this.GuiPermissionsEngine.CreateMenuState(this.SelectedMessages, this.UserPermissions);
            foreach (IHoldingTankMenu menu in this.Listeners.ToArray())
            {
                menu.SetMenuState(this.CurrentState);
            }
        }
    }
}
