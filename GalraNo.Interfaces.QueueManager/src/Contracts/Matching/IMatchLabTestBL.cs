/*
 * Matches one lab test, located by order number, lab index and panel index, across queue IDs.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchLabTestBL
    {
        MatchChangeResult MatchLabTest(List<string> queueId, string labOrderNumber, int labIndex, int panelIndex);
    }
}
