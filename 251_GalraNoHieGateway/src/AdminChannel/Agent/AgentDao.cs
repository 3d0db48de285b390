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
    }
}
