/*
 * Import proxy variant whose agent is built by AgentFactory.CreateAgent from the agent type,
 * wrapping an EDXLImport created on this proxy's agent info.
 */
using GalraNo.Interfaces.BusinessLogicLayer;

namespace GalraNo.Hie.Gateway.T63Services
{
    internal class T63ImportAgentProxy : ImportAgentProxyBase
    {
        public T63ImportAgentProxy(string connectionString, string agentName)
            : base(connectionString, agentName) {   }

        protected override void CreateAgent()
        {
            var edxlImport = new EDXLImport(agentInfo, this);
            bl = AgentFactory.CreateAgent(agentInfo.Type, edxlImport, agentInfo);
        }
    }

}
