/*
 * Builds a HoldingTankMenuState from the selected messages and the user's permissions;
 * IGuiPermissionsMediator holds an engine of this type as a settable property.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IGuiPermissionsEngine
    {
        HoldingTankMenuState CreateMenuState(List<IMessage> messages, IUserPermissions permissions);
    }
}
