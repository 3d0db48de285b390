/*
 * Upgrade unit for release 5.8.1 from version 1 to 1.1, with WorkUnitIncludePatientGuidelines as
 * its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [UpgradeAttribute(sourceRelease: "5.8.1", sourceVersion: 1, targetRelease: "5.8.1", targetVersion: 1.1, Description = "Add 'Include Clinical Guidelines In Plan of Care Section' option")]
    public class FiveEightOne12UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne12UpgradeUnit()
        {
            // The 5.8.0 and 5.8.2 branches register this same work unit in their own steps.
            WorkUnits.Add(new WorkUnitIncludePatientGuidelines());
        }
    }
}
