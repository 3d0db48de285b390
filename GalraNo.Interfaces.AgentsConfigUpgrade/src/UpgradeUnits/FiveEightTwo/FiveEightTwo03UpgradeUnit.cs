/*
 * Upgrade unit for release 5.8.2 from version 0.1 to 0.2, with WorkUnit0013 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.1, targetRelease: "5.8.2", targetVersion: 0.2, Description = "Update 'Set_Ordered_Elsewhere_Ind' option, if needed.")]
    public class FiveEightTwo03UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo03UpgradeUnit()
        {
            // FiveEightZero03 registers the same work unit for the 5.8.0 branch.
            WorkUnits.Add(new WorkUnit0013());
        }
    }
}
