/*
 * Batch menu that applies a BatchMenuState, the type IBatchGuiPermissionsEngine produces.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    public interface IBatchMenu
    {
        void SetMenuState(BatchMenuState state);
    }
}
