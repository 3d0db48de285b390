/*
 * Links message selection to holding-tank menus: as a selection listener it receives new IMessage
 * selections, and it holds the permissions, the selected messages and the engine that turns them
 * into a HoldingTankMenuState for IHoldingTankMenu. IUserSession exposes one of these.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IGuiPermissionsMediator : IMessageSelectionListener<IMessage>
    {
        IUserPermissions UserPermissions { get; set; }
        List<IMessage> SelectedMessages { get; set; }
        IGuiPermissionsEngine GuiPermissionsEngine { get; set; }
        void AddListener(IHoldingTankMenu uiMenu);
        void RemoveListener(IHoldingTankMenu uiMenu);
    }
}
