/*
 * Upgrade unit for release 5.8.0 from version 0 to 0.1; its constructor registers two work units.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightZero
{
    [UpgradeAttribute(sourceRelease: "5.8.0", sourceVersion: 0, targetRelease: "5.8.0", targetVersion: 0.1, Description = "Migrate template based immunization export agents to order based immunization export agents.")]
    public class FiveEightZero02UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightZero02UpgradeUnit()
        {
            // WorkUnit0011 is added before WorkUnit0012, matching FiveEightTwo02.
            WorkUnits.Add(new WorkUnit0011());
            WorkUnits.Add(new WorkUnit0012());
        }
    }
}
