/*
 * Upgrade unit whose source is release 5.8.0 version 0.4, the target of FiveEightZero05, and whose
 * target is release 5.8.1 version 1.1, the source of FiveEightOne13. Its three work units all
 * appear in the 5.8.1 or 5.8.2 chains but not in the 5.8.0 units.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits
{
    [UpgradeAttribute(
        sourceRelease: "5.8.0",
        sourceVersion: 0.4,
        targetRelease: "5.8.1",
        targetVersion: 1.1,
        Description = "Cross-Branch Upgrade From 5.8.0 to 5.8.1.")]
    public class FiveEightZeroToFiveEightOneUpgradeUnit : BaseUpgradeUnit
        {
            public FiveEightZeroToFiveEightOneUpgradeUnit()
            {
                WorkUnits.Add(new WorkUnit0014());
                WorkUnits.Add(new WorkUnit0019());
                WorkUnits.Add(new WorkUnitIncludePatientDiagnosis());
            }
        }
}
