/*
 * Builds AgentInfo objects that describe an import agent, either from a queued message row or from
 * a bare agent name and type. Both paths create an Agent from the name and type, with database
 * connection settings taken from AppConfig. The message-row path also lets an options engine,
 * built for that row, adjust the agent's options before they are copied into the AgentInfo. The
 * direction, DTL format and processing type of the AgentInfo come from parsing the strings in the
 * agent type into enums.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Configuration;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class AgentInfoFactory : IAgentInfoFactory
    {
        public AgentInfoFactory(IAgentOptionsEngineFactory optionsFactory)
        {
            if (optionsFactory == null)
            {
                throw new ArgumentNullException("AgentOptionsEngineFactory");
            }
            AgentOptionsFactory = optionsFactory;
        }

        IAgentOptionsEngineFactory AgentOptionsFactory
        {
            get;
            set;
        }

        public AgentInfo CreateAgentInfoAndSetOptions(IMessageRow messageRow)
        {
            // The agent is created first, so that its Options exist for the options engine to
            // adjust.
            Agent agent = CreateAgent(messageRow.AgentName, messageRow.AgentType);

            IAgentOptionsEngine optionsEngine = AgentOptionsFactory.CreateAgentOptionsEngine(messageRow);
            // Runs before CreateAgentInfo, so the agent.Options passed into AgentInfo are read
            // after the engine has adjusted them.
            optionsEngine.ModifyAgentOptions(agent.Options);

            return CreateAgentInfo(messageRow.AgentName, messageRow.AgentType, agent);
        }

        public AgentInfo CreateAgentInfo(string agentName, string agentType)
        {
            Agent agent = CreateAgent(agentName, agentType);
            return CreateAgentInfo(agentName, agentType, agent);
        }

        private Agent CreateAgent(string agentName, string agentType)
        {
            // The DSN from AppConfig is used as is, and the database server and database names are
            // both worked out from that same DSN string.
            AgentInformation agentInformation = new AgentInformation(agentName, agentType, "DotNetImportAgent", "ItemPool.dll", new DatabaseInfo(AppConfig.Instance.GetDSN(), AppConfig.Instance.GetUID(),
                AppConfig.Instance.GetPWD(), GalraNo.Interfaces.RosettaMgr.Utilities.GetDatabaseServer(AppConfig.Instance.GetDSN()),
                GalraNo.Interfaces.RosettaMgr.Utilities.GetDatabase(AppConfig.Instance.GetDSN())));

            // The agent type object is looked up by the agentType string; CreateAgentInfo later
            // reads its Direction, DtlFormat and ProcessingType.
            return new Agent(false, agentInformation) { AgentType = AgentManager.GetAgentType(agentType) };
        }

        private AgentInfo CreateAgentInfo(string agentName, string agentType, Agent agent)
        {
            // Enum.Parse is case-sensitive here and throws an ArgumentException if a type string
            // does not name a member of the target enum, so a badly configured agent type fails
            // when the AgentInfo is built.
            return new AgentInfo(agentName, agentType, agent.Options, AppConfig.Instance.GetDSN(), AppConfig.Instance.GetUID(),
                AppConfig.Instance.GetPWD(),
                (AgentBehaviorInfo.DirectionEnum)Enum.Parse(typeof(AgentBehaviorInfo.DirectionEnum), agent.AgentType.Direction),
                (AgentBehaviorInfo.DTLFormatEnum)Enum.Parse(typeof(AgentBehaviorInfo.DTLFormatEnum), agent.AgentType.DtlFormat),
                (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum), agent.AgentType.ProcessingType));
        }
    }
}
