using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public interface IAgentParameterBuilder
    {
        List<string> BuildAgentParameters(string agentName, string fromDate, string toDate);
        string CreateAgentParamteresBasedOnCmsNumber(string fromDate, string toDate, string cmsNumber);
    }
}
