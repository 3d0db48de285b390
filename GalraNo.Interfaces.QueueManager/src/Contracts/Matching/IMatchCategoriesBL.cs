/*
 * Matches categories across every queue ID in the list and returns a single result.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchCategoriesBL
    {
        MatchChangeResult MatchCategories(List<string> queueIdList);
    }
}
