using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    /// <summary>
    /// Runs before the agent processes a lab result message.
    /// </summary>
    public interface ILabResultsPreProcessor
    {
        /// <summary>
        /// Perform any lab-result specific processing before <see cref="GalraNo.Interfaces.QueueManager.Contracts.Processing.IHoldingTankAgent.ProcessMessage" /> is called.
        /// </summary>
        void PreProcessMessage(IMessageRow messageRow);
    }
}
