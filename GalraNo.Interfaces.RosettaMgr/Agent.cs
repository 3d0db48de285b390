using System;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// One configured agent: its entry of the configuration file and its options.
    /// </summary>
    public class Agent
    {
        /// <param name="isNew">True for an agent being added (not yet in the configuration).</param>
        /// <param name="information">The agent's configuration entry.</param>
        public Agent(bool isNew, ConfigManager.AgentInformation information)
        {
            if (information == null)
            {
                throw new ArgumentNullException("information");
            }
            IsNew = isNew;
            Information = information;
        }

        public bool IsNew { get; private set; }

        public ConfigManager.AgentInformation Information { get; private set; }

        public string Name { get { return Information.Name; } }

        public AgentOptions Options
        {
            get { return Information.Options; }
            set { Information.Options = value; }
        }
    }
}
