/*
 * Receives visible and total row counts either one at a time or together; because it is marked
 * Obsolete, referencing it raises a build warning.
 */
using System;
namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    [Obsolete("Not currently used, interface is here as proof-of-concept sample for GUI counters.")]
    public interface IRowCountListener
    {
        void SetVisibleRowCount(int visibleRowCount);

        void SetTotalRowCount(int totalRowCount);

        void SetVisibleAndTotalRowCounts(int visibleRowCount, int totalRowCount);
    }
}
