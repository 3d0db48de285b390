/*
 * Extends a batch row with a settable count of pending items.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
    public interface IBatch : IBatchRow
    {
        int PendingCount
        {
            get;
            set;
        }
    }
}
