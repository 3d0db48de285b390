/*
 * Chooses an IAgentOptionsEngine for a given message row, so the option rules can differ from one
 * message to the next.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    public interface IAgentOptionsEngineFactory
    {
        IAgentOptionsEngine CreateAgentOptionsEngine(IMessageRow messageRow);
    }
}
