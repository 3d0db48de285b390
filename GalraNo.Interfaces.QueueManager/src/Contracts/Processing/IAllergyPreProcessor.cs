using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    /// <summary>
    /// Runs before the agent processes an allergy message.
    /// </summary>
    public interface IAllergyPreProcessor
    {
        /// <summary>
        /// Perform any allergy-specific processing before <see cref="GalraNo.Interfaces.QueueManager.Contracts.Processing.IHoldingTankAgent.ProcessMessage"/> is called.
        /// </summary>
        void PreProcessMessage(IMessageRow messageRow);
    }
}
