/*
 * Contract for a view of orphaned records that can initialize, refresh and claim ownership.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public interface IOrphanedViewController
    {
        void Initialize();
        OrphanActionResult ClaimOwnerShip();
        void Refresh();
    }
}
