/*
 * Links batch selection to batch menus: as a selection listener it receives new IBatch selections,
 * and it holds the permissions, the selected batches and the engine that turns them into a
 * BatchMenuState, the type IBatchMenu.SetMenuState accepts.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IBatchGuiPermissionsMediator : IMessageSelectionListener<IBatch>
    {
        IUserPermissions UserPermissions { get; set; }
        List<IBatch> SelectedBatches { get; set; }
        IBatchGuiPermissionsEngine GuiPermissionsEngine { get; set; }
        void AddListener(IBatchMenu uiMenu);
        void RemoveListener(IBatchMenu uiMenu);
    }
}
