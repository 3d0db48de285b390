/*
 * Adjusts the AgentOptions passed in and returns nothing; IAgentOptionsEngineFactory picks an
 * engine for each message row.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    public interface IAgentOptionsEngine
    {
        void ModifyAgentOptions(AgentOptions agentOptions);
    }
}
