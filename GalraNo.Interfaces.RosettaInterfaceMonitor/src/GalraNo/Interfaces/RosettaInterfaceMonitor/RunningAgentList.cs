using System;
using System.Linq;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting;

using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    /// <summary>
    /// Tracks agent names so each running or stopped change is reported once, not on every poll.
    /// </summary>
    public class RunningAgentList
    {
        private List<string> runningAgentList = new List<string>();
        /// <summary>
        /// Static, so every instance shares one lock even though each has its own list.
        /// </summary>
        private static readonly object agentListLock = new object();

        // return true if the agent is not running and appears in our list
        //  and then remove it from our list so we don't get duplicates
        //return false if the agent is running or doesn't appear in our list
        public bool AgentHasStopped(AgentSummary agentSummary)
        {
            if (agentSummary.IsRunning)
            {
                return false;
            }

            lock (agentListLock)
            {
                // Removing on the first stopped report means later stopped reports for the same
                // agent return false until it is seen running again.
                if (runningAgentList.Contains(agentSummary.Name))
                {
                    runningAgentList.Remove(agentSummary.Name);
                    return true;
                }
            }

            return false;
        }

        //returns true if the agent is running and doesn't appear in our list
        //  and then add it to our list so we don't get a repeat failure for the same agent failure
        //returns false is agent is not running or agent is already in the list
        public bool AgentHasStarted(AgentSummary agentSummary)
        {
            if (!agentSummary.IsRunning)
            {
                return false;
            }

            lock (agentListLock)
            {
                // An agent seen running for the first time, including at startup, is reported as
                // started; duplicates are never added.
                if (!runningAgentList.Contains(agentSummary.Name))
                {
                    runningAgentList.Add(agentSummary.Name);
                    return true;
                }
            }
            return false;
        }

        public List<String> GetRunningAgentList()
        {
            List<String> copiedList = new List<String>();
            lock (agentListLock)
            {
                // Copied under the lock so callers can enumerate the result while other threads
                // change the list.
                copiedList.AddRange(runningAgentList.Select(agent => agent.Clone() as string));
            }

            return copiedList;
        }
    }
}
