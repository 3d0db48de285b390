/*
 * Upgrade unit for release 5.8.1 from version 0.7 to 1, with WorkUnitIncludePatientDiagnosis as
 * its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [UpgradeAttribute(sourceRelease: "5.8.1", sourceVersion: 0.7, targetRelease: "5.8.1", targetVersion: 1, Description = "Set Option Value To Include Patient Diagnosis In Problems Section ")]
    public class FiveEightOne11UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne11UpgradeUnit()
        {
            // FiveEightTwo11 and the cross-branch unit from 5.8.0 register this same work unit.
            WorkUnits.Add(new WorkUnitIncludePatientDiagnosis());
        }
    }
}
