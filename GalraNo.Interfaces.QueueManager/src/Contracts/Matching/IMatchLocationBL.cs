/*
 * Matches a location across a list of queue IDs and returns a single result.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchLocationBL
    {
        MatchChangeResult MatchLocation(List<string> queueIds);
    }
}
