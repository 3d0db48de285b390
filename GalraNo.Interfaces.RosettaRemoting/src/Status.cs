/*
 * Holds serializable agent state: AgentStatus keeps an agent's name and DSN, fixed at
 * construction, with a settable running flag and metrics, and Status groups agents in a Hashtable
 * with a version name.
 */
using System;

using System.Collections;

namespace GalraNo.Interfaces.RosettaRemoting
{
    [Serializable]
    public class AgentStatus
	{
        private string name = null;
        private string dsn = null;
		private bool isRunning =false;
        /// <summary>
        /// Starts as a fresh instance, so the getter returns a non-null object until the setter
        /// assigns something else.
        /// </summary>
        private GalraNo.Interfaces.Common.AgentMetrics agentMetrics = new GalraNo.Interfaces.Common.AgentMetrics();


		/// <summary>
		/// Name and DSN have no setters, so they keep the values given here; IsRunning starts
		/// false.
		/// </summary>
		public  AgentStatus(string name, string dsn)
		{
            this.name = name;
            this.dsn = dsn;
		}

        public string Name
        {
            get
            {
                return name;
            }
        }

        public string DSN
        {
            get
            {
                return dsn;
            }
        }

        public bool IsRunning
        {
            get
            {
                return isRunning;
            }
            set
            {
                isRunning = value;
            }
        }

        public GalraNo.Interfaces.Common.AgentMetrics AgentMetrics
        {
            get
            {
                return agentMetrics;
            }
            set
            {
                agentMetrics = value;
            }
        }
	}

    [Serializable]
    public class Status
    {
        /// <summary>
        /// Static, so every Status instance shares this one lock.
        /// </summary>
        private static readonly object memberLock = new object();
        Hashtable agents = new Hashtable();
        private string versionName = "";

        public Hashtable Agents
        {
            get
            {
                // The lock covers only reading or replacing the table reference; entries changed
                // through the returned Hashtable are not under it.
                lock(memberLock)
                {
                    return agents;
                }
            }

            set
            {
                lock(memberLock)
                {
                    agents = value;
                }
            }
        }
        /// <summary>
        /// Starts empty rather than null, and is read and written without the lock.
        /// </summary>
        public string VersionName
        {
            get
            {
                return versionName;
            }
            set
            {
                versionName = value;
            }
        }

    }
}
