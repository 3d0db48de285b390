/*
 * Both methods take a list of queue IDs and return a MatchChangeResult; MatchLabProvider also
 * takes a lab index.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchProviderBL
    {
        MatchChangeResult MatchProvider(List<string> queueIds);

        MatchChangeResult MatchLabProvider(List<string> queueIds, int labIndex);
    }
}
