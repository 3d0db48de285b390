/*
 * Upgrade unit for release 5.8.2 from version 0.5 to 0.6, with WorkUnit0018 as its only work unit;
 * the class is internal.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.5, targetRelease: "5.8.2", targetVersion: 0.6, Description = "Add ACCEPT_ACK_TYPE and APPLICATION_ACK_TYPE options to lab agents")]
    class FiveEightTwo07UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo07UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0018());
        }
    }
}
