/*
 * Matches the person across every queue ID in the list and returns a single result.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchPersonBL
    {
        MatchChangeResult MatchPerson(List<string> queueIdList);
    }
}
