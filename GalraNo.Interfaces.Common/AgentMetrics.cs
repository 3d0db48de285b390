using System;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// Running figures of one interface agent; serializable, so remoting copies them by value with
    /// the agent's status.
    /// </summary>
    [Serializable]
    public class AgentMetrics
    {
        public AgentMetrics()
        {
        }

        /// <summary>Messages the agent handled successfully.</summary>
        public int SuccessCount { get; set; }

        /// <summary>Messages the agent parked in the holding tank.</summary>
        public int HoldingTankCount { get; set; }

        /// <summary>Messages the agent failed on.</summary>
        public int FailedCount { get; set; }

        /// <summary>How long the agent has been running.</summary>
        public TimeSpan UpTime { get; set; }

        /// <summary>Ticks the last message spent in its DTL (data transformation).</summary>
        public long DTLTime { get; set; }

        /// <summary>Ticks the last message spent in the business logic.</summary>
        public long BusinessLogicTime { get; set; }

        /// <summary>How long the last message took as a whole.</summary>
        public TimeSpan MessageWorkTime { get; set; }
    }
}
