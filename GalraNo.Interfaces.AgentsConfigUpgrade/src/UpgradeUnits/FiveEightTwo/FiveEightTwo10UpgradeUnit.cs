/*
 * Upgrade unit for release 5.8.2 from version 0.8 to 0.9, registering one AgentLevelAlertWorkUnit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.8, targetRelease: "5.8.2", targetVersion: 0.9, Description = "Allow Agent-Level Email Notification Settings")]
    public class FiveEightTwo10UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo10UpgradeUnit()
        {
            // That work unit appends an agentList naming every configured agent to each
            // agent-level alert.
            WorkUnits.Add(new AgentLevelAlertWorkUnit());
        }
    }
}
