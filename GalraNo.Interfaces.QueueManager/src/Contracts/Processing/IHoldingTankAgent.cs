using GalraNo.Interfaces.QueueManager.Contracts.Core;
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    /// <summary>
    /// Disposable, so release each agent after processing, for example with a using block.
    /// </summary>
    public interface IHoldingTankAgent : IDisposable
    {
        /// <summary>
        /// Used to start the processing from the Holding Agent.
        /// </summary>
        /// <param name="messageRow">Data for the message to be processed</param>
        void ProcessMessage(IMessageRow messageRow);
    }
}
