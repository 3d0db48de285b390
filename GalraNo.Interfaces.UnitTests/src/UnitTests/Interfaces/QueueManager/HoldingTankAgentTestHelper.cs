using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    /// <summary>
    /// AgentTestHelper allows for an agent to be mocked
    /// and sets the state of messages processed to
    /// the desired state.
    /// </summary>
    public class HoldingTankAgentTestHelper : IHoldingTankAgent
    {
        /// <summary>
        /// Every message passed to ProcessMessage is given this state, whatever its previous state
        /// was.
        /// </summary>
        public QueueEntryState.State ReturnState { get; set; }

        /// <summary>
        /// Counts Dispose calls so tests can check how many times the agent was released.
        /// </summary>
        public int DisposeCallCount { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="returnState">The desired return state for processed messages</param>
        public HoldingTankAgentTestHelper( QueueEntryState.State returnState )
        {
            ReturnState = returnState;
            DisposeCallCount = 0;
        }

        /// <summary>
        /// Processes a supplied message and sets the message status to the desired return state.
        /// </summary>
        /// <param name="messageRow">Message to be processes.</param>
        public void ProcessMessage(IMessageRow messageRow)
        {
            // Only the state is changed, so a test can control the outcome of processing without
            // doing any real work.
            messageRow.State = ReturnState;
        }

        public void Dispose()
        {
            // Repeated calls are counted rather than ignored.
            ++DisposeCallCount;
        }
    }
}
