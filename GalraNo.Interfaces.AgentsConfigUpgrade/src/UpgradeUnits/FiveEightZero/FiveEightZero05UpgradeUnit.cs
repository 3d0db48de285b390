/*
 * Upgrade unit for release 5.8.0 from version 0.3 to 0.4, with WorkUnitIncludePatientGuidelines as
 * its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightZero
{
    [UpgradeAttribute(sourceRelease: "5.8.0", sourceVersion: 0.3, targetRelease: "5.8.0", targetVersion: 0.4, Description = "Add 'Include Clinical Guidelines In Plan of Care Section' option")]
    public class FiveEightZero05UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightZero05UpgradeUnit()
        {
            // Version 0.4 reached here is the source version of the 5.8.0-to-5.8.1 cross-branch
            // unit.
            WorkUnits.Add(new WorkUnitIncludePatientGuidelines());
        }
    }
}
