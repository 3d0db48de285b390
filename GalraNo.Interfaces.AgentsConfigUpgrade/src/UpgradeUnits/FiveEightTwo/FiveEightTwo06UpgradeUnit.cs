/*
 * Upgrade unit for release 5.8.2 from version 0.4 to 0.5, with WorkUnit0017 as its only work unit;
 * without an access modifier the class is internal.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.4, targetRelease: "5.8.2", targetVersion: 0.5, Description = "Rename 'ConsetTableName' to 'ConfidentialityTableName' in the 'Patient Confidentiality Settings' (IMM_CONSENT_FIELD) option")]
    class FiveEightTwo06UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo06UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0017());
        }
    }
}
