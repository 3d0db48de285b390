/*
 * Creates AgentInfo either from a message row, also setting its options, or from an agent name and
 * type.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;


namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    public interface IAgentInfoFactory
    {
        AgentInfo CreateAgentInfoAndSetOptions(IMessageRow messageRow);

        AgentInfo CreateAgentInfo(string agentName, string agentType);
    }
}
