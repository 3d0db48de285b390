/*
 * Builds a BatchMenuState from the selected batches and the user's permissions;
 * IBatchGuiPermissionsMediator holds an engine of this type as a settable property.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IBatchGuiPermissionsEngine
    {
        BatchMenuState CreateMenuState(List<IBatch> batches, IUserPermissions permissions);
    }
}
