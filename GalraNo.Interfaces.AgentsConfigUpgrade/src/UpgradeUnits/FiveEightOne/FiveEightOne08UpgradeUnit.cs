/*
 * Upgrade unit for release 5.8.1 from version 0.4 to 0.7 in one step; it has no access modifier,
 * so it is internal.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [UpgradeAttribute(sourceRelease: "5.8.1", sourceVersion: 0.4, targetRelease: "5.8.1", targetVersion: 0.7, Description = "Add UserIdentifierAssigningAuthority to 'Codin System Strings' option")]
    class FiveEightOne08UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne08UpgradeUnit()
        {
            // WorkUnit0019 is also used by FiveEightTwo08 and the 5.8.0-to-5.8.1 cross-branch
            // unit.
            WorkUnits.Add(new WorkUnit0019());
        }
    }
}
