/*
 * Holding-tank menu that applies a HoldingTankMenuState, the type IGuiPermissionsEngine produces.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    public interface IHoldingTankMenu
    {
        void SetMenuState(HoldingTankMenuState state);
    }
}
