using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public interface IAgentParameterBuilder
    {
        List<string> BuildAgentParameters(string agentName, string fromDate, string toDate);
        string CreateAgentParamteresBasedOnCmsNumber(string fromDate, string toDate, string cmsNumber);

        /// <summary>Makes the agents whose options the parameters are built from.</summary>
        GalraNo.Interfaces.QueueManager.Contracts.Processing.IAgentInfoFactory AgentFactory { get; }
    }
}
