/*
 * Upgrade unit for release 5.8.2 from version 0.9 to 1, with WorkUnitIncludePatientDiagnosis as
 * its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.9, targetRelease: "5.8.2", targetVersion: 1, Description = "Set Option Value To Include Patient Diagnosis In Problems Section ")]
    public class FiveEightTwo11UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo11UpgradeUnit()
        {
            // The same work unit serves FiveEightOne11 and the cross-branch unit.
            WorkUnits.Add(new WorkUnitIncludePatientDiagnosis());
        }
    }
}
