/*
 * Creates the holding tank agent for a queued message row. It asks IAgentInfoFactory for an
 * AgentInfo whose options are adjusted for that row, then wraps it in a HoldingTankAgent.
 */
using System;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class HoldingTankAgentFactory : IHoldingTankAgentFactory
    {
        public HoldingTankAgentFactory(IAgentInfoFactory agentFactory)
        {
            if (agentFactory == null)
            {
                throw new ArgumentNullException("AgentInfoFactory");
            }
            AgentInfoFactory = agentFactory;
        }

        IAgentInfoFactory AgentInfoFactory
        {
            get;
            set;
        }

        /// <summary>
        /// A new agent is built on each call; MessageProcessor disposes it after processing one
        /// message.
        /// </summary>
        public IHoldingTankAgent CreateHoldingTankAgent(IMessageRow messageRow)
        {
            AgentInfo agentInfo = AgentInfoFactory.CreateAgentInfoAndSetOptions(messageRow);
            return new HoldingTankAgent(agentInfo);
        }
    }
}
