/*
 * Carries the names that identify a tree node (system, DSN, agent or service) to event handlers.
 * Every constructor fills the names it does not take with an empty string rather than null.
 */
using System;

namespace GalraNo.Interfaces.RosettaClient.Tree
{
    public class RosettaTreeEventArgs : EventArgs
    {        
        public RosettaTreeEventArgs() : this(string.Empty, string.Empty, string.Empty, string.Empty) { }
        
        public RosettaTreeEventArgs(string system, string dsn, string agent) : this(system, dsn, agent, string.Empty) { }

        /// <summary>
        /// This two-argument form names a service directly and leaves the DSN and agent empty.
        /// </summary>
        public RosettaTreeEventArgs(string system, string hieService) : this(system, string.Empty, string.Empty, hieService) { }         

        public RosettaTreeEventArgs(string system, string dsn, string agent, string hieService)
        {
            SystemName = system;
            DsnName = dsn;
            AgentName = agent;
            HIEServiceName = hieService;
        }

        public String SystemName  { get; set; }
        public String DsnName { get; set; }
        public String AgentName { get; set; }
        public String HIEServiceName { get; set; }
    }
}
