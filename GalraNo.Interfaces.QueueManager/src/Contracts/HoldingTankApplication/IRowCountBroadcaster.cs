/*
 * Publisher side of the IRowCountListener pair; because of the Obsolete attribute, any reference
 * to it raises a build warning.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    [Obsolete("Not currently used, interface is here as proof-of-concept sample for GUI counters.")]
    public interface IRowCountBroadcaster
    {
        void Broadcast();

        void AddListener(IRowCountListener listener);

        void RemoveListener(IRowCountListener listener);
    }
}
