/*
 * Tells whether an agent name matches one of the fixed agents, using exact, case-sensitive
 * equality with enum member names: three names count as static, and only SourceSystemExactMatch
 * counts as a static lab agent.
 */
using GalraNo.Interfaces.Common;

namespace  GalraNo.Interfaces.QueueManager.Processing
{
  public class StaticAgentHelper
  {
	public static bool IsStaticAgent(string agentName)
	{
	  return (agentName == StaticAgentNames.UserDecisionResolved.ToString())
	    || (agentName == StaticAgentNames.ExactMatch.ToString())
	    || (agentName == StaticAgentNames.SourceSystemExactMatch.ToString());
	}

    public static bool IsStaticLabAgent(string agentName)
    {
      return (agentName == StaticAgentNames.SourceSystemExactMatch.ToString());
    }
  }
}
