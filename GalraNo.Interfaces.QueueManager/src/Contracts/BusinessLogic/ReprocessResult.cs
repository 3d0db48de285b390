/*
 * Filled by ReprocessBusinessLogic with one counter each for Hold, Skipped and Success outcomes,
 * all starting at zero, plus Holds, the queue ids that ended on hold.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class ReprocessResult
    {
        public ReprocessResult()
        {
            SuccessCount = 0;
            HoldCount = 0;
            SkipCount = 0;
            Holds = new List<string>();
        }

        public int SuccessCount { get; set; }
        public int HoldCount { get; set; }
        public int SkipCount { get; set; }
        public List<string> Holds { get; set; }
    }
}
