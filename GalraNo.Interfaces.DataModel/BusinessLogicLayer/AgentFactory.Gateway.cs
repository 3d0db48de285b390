using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    /// <summary>
    /// The agents the HIE gateway's agent proxies run: the proxy is the agent's transport (and, for an export, the
    /// notifier of its queue entries); the layers are those of the agent's type. Which data translation and business
    /// logic layers an agent type has is the interface engine's own registry, and no part of this suite holds it nor
    /// those layers: these stop with an error naming the agent type.
    /// </summary>
    public static partial class AgentFactory
    {
        /// <summary>An import agent of agentInfo's type, on the given transport.</summary>
        public static IBusinessLogicLayer CreateAgentBl(AgentInfo agentInfo, ITransportProvider transportProvider)
        {
            throw NoLayersFor(agentInfo.Type);
        }

        /// <summary>An export agent of agentInfo's type, given its queue entries by notifier and sending on the transport.</summary>
        public static IBusinessLogicLayer CreateExportAgent(AgentInfo agentInfo, IQueueEntryNotifier notifier, ITransportProvider transportProvider)
        {
            throw NoLayersFor(agentInfo.Type);
        }

        /// <summary>An import agent of the given type working on the messages the given data translation layer parses.</summary>
        public static IBusinessLogicLayer CreateAgent(string agentType, ImportBase translation, AgentInfo agentInfo)
        {
            throw NoLayersFor(agentType);
        }

        private static NotSupportedException NoLayersFor(string agentType)
        {
            return new NotSupportedException(string.Format(
                "No business logic layer is held for agent type '{0}': the interface engine's agent layers are not part of this suite.", agentType));
        }
    }
}
