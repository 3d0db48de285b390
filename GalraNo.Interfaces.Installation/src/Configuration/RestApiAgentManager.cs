using System;
using System.Linq;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.Configuration
{
    /// <summary>Removes an agent of an installation: its rows in the database and its entry in the configuration file.</summary>
    public static class RestApiAgentManager
    {
        public static void DeleteAgent(string agentName, ConfigManager configuration)
        {
            ConfigManager.AgentInformation information =
                configuration.Agents.FirstOrDefault(a => string.Equals(a.Name, agentName, StringComparison.OrdinalIgnoreCase)) ??
                new ConfigManager.AgentInformation(agentName, string.Empty, string.Empty, string.Empty, configuration.Database);

            AgentManager.DeleteAgent(new Agent(false, information));

            if (configuration.RemoveAgent(information))
            {
                configuration.Save();
            }
        }
    }
}
