/*
 * Upgrade unit for release 5.8.2 from version 0.6 to 0.7, with WorkUnit0019 as its only work unit;
 * the class is internal.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.6, targetRelease: "5.8.2", targetVersion: 0.7, Description = "Add UserIdentifierAssigningAuthority to 'Codin System Strings' option")]
    class FiveEightTwo08UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo08UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0019());
        }
    }
}
