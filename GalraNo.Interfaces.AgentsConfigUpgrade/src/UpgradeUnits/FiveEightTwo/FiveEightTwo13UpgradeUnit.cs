/*
 * Upgrade unit for release 5.8.2 from version 1.1 to 1.2, with WorkUnit0020 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    /// <summary>
    /// Upgrade is the short form of UpgradeAttribute, the same attribute type.
    /// </summary>
    [Upgrade(sourceRelease: "5.8.2", sourceVersion: 1.1, targetRelease: "5.8.2", targetVersion: 1.2, Description = "Replace Use_location_Xref option with Location_ID_option")]
    public class FiveEightTwo13UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo13UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0020());
        }
    }
}
