/*
 * Matches the lab order at one index across a list of queue IDs.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchLabOrderBL
    {
        MatchChangeResult MatchLabOrder(List<string> queueId, int labOrderIndex);
    }
}
