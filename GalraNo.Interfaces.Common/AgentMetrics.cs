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
    }
}
