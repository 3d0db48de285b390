/*
 * Tallies a commit run. Successes, holds, skips and deletions all start at zero, and Holds starts
 * as an empty list rather than null, so callers can add to it directly.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class CommitResult
    {
        public CommitResult()
        {
            SuccessCount = 0;
            HoldCount = 0;
            SkipCount = 0;
            DeletedCount = 0;
            Holds = new List<string>();
        }
        
        public int SuccessCount { get; set; }
        public int HoldCount { get; set; }
        public int SkipCount { get; set; }
        public int DeletedCount { get; set; }
        public List<string> Holds { get; set; }
    }
}
