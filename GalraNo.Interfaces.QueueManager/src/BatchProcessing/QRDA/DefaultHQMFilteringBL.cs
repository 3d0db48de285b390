/*
 * Decides whether a QRDA agent uses HQM measure filtering. The agent's Use_HQM_Measures_Filtering
 * option must exist and be true, and its lookup must contain the HQM_PracticePersonMeasureList
 * table.
 */
using System;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing.QRDA
{
    public class DefaultHQMFilteringBL : IAgentHQMFilteringBL
    {
        public DefaultHQMFilteringBL(IAgentInfoFactory agentInfoFactory)
        {
            if (agentInfoFactory == null)
                throw new ArgumentNullException("AgentInfoFactory");

            AgentFactory = agentInfoFactory;
        }

        private IAgentInfoFactory AgentFactory { get; set; }

        public bool ShouldUseHQMFiltering(string agentName)
        {
            try
            {
                using (var agentInfo = AgentFactory.CreateAgentInfo(agentName, BatchProcessingConstants.QRDAAgentType))
                {
                    // The order of the && checks matters: the option's existence is checked before
                    // it is read, and the table check runs only once the option is true.
                    return agentInfo.Options.OptionExist("Use_HQM_Measures_Filtering") && agentInfo.Options["Use_HQM_Measures_Filtering"].GetBoolean() && agentInfo.Lookup.DoesTableExists("HQM_PracticePersonMeasureList");
                }
            }
            catch (NullReferenceException)
            {
                return false;
            }           
        }
    }
}
