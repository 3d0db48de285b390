/*
 * Upgrade unit for release 5.8.2 from version 0.7 to 0.8, with WorkUnit0015 as its only work unit;
 * the class is internal.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.7, targetRelease: "5.8.2", targetVersion: 0.8, Description = "Link external id type IDitem in ID setting to agent's external system")]
    class FiveEightTwo09UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo09UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0015());
        }
    }
}
