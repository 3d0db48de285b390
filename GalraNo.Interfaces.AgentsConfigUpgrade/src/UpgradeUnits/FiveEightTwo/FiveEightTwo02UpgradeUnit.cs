/*
 * Upgrade unit for release 5.8.2 from version 0 to 0.1; its constructor registers two work units.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0, targetRelease: "5.8.2", targetVersion: 0.1, Description = "Migrate template based immunization export agents to order based immunization export agents.")]
    public class FiveEightTwo02UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo02UpgradeUnit()
        {
            // WorkUnit0011 is added before WorkUnit0012, the same pair and order as
            // FiveEightZero02.
            WorkUnits.Add(new WorkUnit0011());
            WorkUnits.Add(new WorkUnit0012());
        }
    }
}
