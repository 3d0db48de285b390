/*
 * Upgrade unit for release 5.8.1 from version 1.2 to 1.3, with
 * WorkUnitUpgradePracticeMiscTableIfNeeded as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    /// <summary>
    /// The short name Upgrade resolves in C# to the same UpgradeAttribute type used elsewhere.
    /// </summary>
    [Upgrade(sourceRelease: "5.8.1", sourceVersion: 1.2, targetRelease: "5.8.1", targetVersion: 1.3, Description = "Add single_base_unit_enc_ind column (if missing) to practice_misc table.")]
    public class FiveEightOne14UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne14UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnitUpgradePracticeMiscTableIfNeeded());
        }
    }
}
