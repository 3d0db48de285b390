/*
 * Contract to decide whether a named item of a given type enters a practice's queue, and to add
 * it.
 */
using GalraNo.Contract.EHR.ProviderApprovalQueue;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    public interface ISignoffMapDataAccess
    {
        bool DoesItemGoToQueue(string practiceId, ItemType itemType, string itemName);

        void AddItemToQueue(QueueItem paqItem);
    }
}
