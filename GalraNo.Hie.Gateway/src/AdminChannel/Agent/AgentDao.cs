using System.Data.Linq;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.Agent;
using GalraNo.Hie.Gateway.Db;


namespace GalraNo.Hie.Gateway.AdminChannel.Agent
{
    /// <summary>
    /// Holds only the database settings section, and it exposes no data operations yet.
    /// </summary>
    public class AgentDao
    {
        private readonly DbConfigSection config;
        public AgentDao(DbConfigSection config)
        {
            this.config = config;
        }

        /// <summary>The agents of the given types.</summary>
        public System.Collections.Generic.List<AgentDto> GetAgents(AgentRequest agentTypes)
        {
            // The entity and its DTO carry no columns in these sources: there is nothing to read the rows into.
            throw new System.NotSupportedException("Agents" + ": the agent entity has no mapped table in this build.");
        }
    }
}
