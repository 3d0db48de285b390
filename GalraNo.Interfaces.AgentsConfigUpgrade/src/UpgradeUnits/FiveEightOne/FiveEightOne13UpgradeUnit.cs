/*
 * Upgrade unit for release 5.8.1 from version 1.1 to 1.2, with WorkUnit0020 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [UpgradeAttribute(sourceRelease: "5.8.1", sourceVersion: 1.1, targetRelease: "5.8.1", targetVersion: 1.2, Description = "Replace Use_location_Xref option with Location_ID_option")]
    public class FiveEightOne13UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne13UpgradeUnit()
        {
            // FiveEightTwo13 adds the same work unit for the 5.8.2 branch.
            WorkUnits.Add(new WorkUnit0020());
        }
    }
}
