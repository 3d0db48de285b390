/*
 * Upgrade unit for release 5.8.2 from version 1 to 1.1, with WorkUnitIncludePatientGuidelines as
 * its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 1, targetRelease: "5.8.2", targetVersion: 1.1, Description = "Add 'Include Clinical Guidelines In Plan of Care Section' option")]
    public class FiveEightTwo12UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo12UpgradeUnit()
        {
            // FiveEightZero05 and FiveEightOne12 register this same work unit.
            WorkUnits.Add(new WorkUnitIncludePatientGuidelines());
        }
    }
}
