/*
 * Collects every manifest resource of the executing assembly whose name ends in .sql, in any
 * letter case. Each one is parsed into a Trigger during construction, and Triggers exposes that
 * same live list.
 */
using System;
using System.Collections.Generic;
using System.Reflection;


namespace RosettaNetworkUpdate
{
    public class StaticTriggerList
    {
        public StaticTriggerList()
        {
            BuildTriggerList();
        }

        private List<Trigger> triggerList = new List<Trigger>();
        public List<Trigger> Triggers
        {
            get { return triggerList; }
        }

        /// <summary>
        /// Method to build the list of Triggers to use.
        /// </summary>
        private void BuildTriggerList()
        {
            triggerList.Clear();
            foreach (string resourceName in Assembly.GetExecutingAssembly().GetManifestResourceNames())
            {
                // Lowering the name first lets .SQL and .Sql resources match as well.
                if (resourceName.ToLower().EndsWith(".sql"))
                {
                    triggerList.Add(new Trigger(resourceName));
                }
            }
        }
    }
}
