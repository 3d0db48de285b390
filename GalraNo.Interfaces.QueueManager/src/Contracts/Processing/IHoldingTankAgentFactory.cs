/*
 * Creates the agent for a message row; agents implement IDisposable, so callers should dispose
 * them.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    public interface IHoldingTankAgentFactory
    {
        IHoldingTankAgent CreateHoldingTankAgent(IMessageRow messageRow);
    }
}
