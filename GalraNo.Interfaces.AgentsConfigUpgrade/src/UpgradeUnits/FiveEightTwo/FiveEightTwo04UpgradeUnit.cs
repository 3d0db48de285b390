/*
 * Upgrade unit for release 5.8.2 from version 0.2 to 0.3, with WorkUnit0014 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.2, targetRelease: "5.8.2", targetVersion: 0.3, Description = "Update 'ADTA28' and 'ADTA31' options to 'uncheck' the PV1 segment if it is checked since prior versions did not send it for those message types, but now we do.")]
    public class FiveEightTwo04UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo04UpgradeUnit()
        {
            // WorkUnit0014 is also the first work unit registered by the 5.8.0-to-5.8.1
            // cross-branch unit.
            WorkUnits.Add(new WorkUnit0014());
        }
    }
}
