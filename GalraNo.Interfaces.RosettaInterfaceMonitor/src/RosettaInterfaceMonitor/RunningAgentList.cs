/*
 * Tracks the names of agents last reported running, so callers see only transitions.
 * AgentHasStarted is true the first time a running summary arrives for a name, and AgentHasStopped
 * is true the first time a not-running summary follows one. Both methods check and update the list
 * under one lock.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common.Remoting;

namespace RosettaInterfaceMonitor
{
    public class RunningAgentList
    {
        /// <summary>
        /// Static, so the lock is shared by every instance even though each instance has its own
        /// list.
        /// </summary>
        private static readonly object agentListLock = new object();
        /// <summary>
        /// Names are matched with default string equality, which is case-sensitive.
        /// </summary>
        private List<string> runningAgentList = new List<string>();

        public bool AgentHasStopped(AgentSummary agentSummary)
        {
            // For example, the summaries running, running, stopped, stopped for one agent give
            // started true, then false, then stopped true, then false.
            if ( !agentSummary.IsRunning ) {
                lock (agentListLock)
                {
                    if (runningAgentList.Contains(agentSummary.Name))
                    {
                        runningAgentList.Remove(agentSummary.Name);
                        return true;
                    }
                    return false;
                }
            }
            else
            {
                return false;
            }
        }

        public bool AgentHasStarted(AgentSummary agentSummary)
        {
            if ( agentSummary.IsRunning )
            {
                lock (agentListLock)
                {
                    if (!runningAgentList.Contains(agentSummary.Name))
                    {
                        runningAgentList.Add(agentSummary.Name);
                        return true;
                    }
                    return false;
                }
            }
            else
            {
                return false;
            }
        }
    }
}
