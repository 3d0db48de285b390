/*
 * Receives a flag telling whether any orphaned records exist, so an indication can be shown.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IOrphanedRecordsListener
    {
        void SetOrphanedRecordsIndication(bool orphanedRecordsExist);
    }
}
