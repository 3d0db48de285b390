/*
 * Defines the upgrade unit whose attribute takes a configuration from release 5.7 version 0 to
 * release 5.8.0 version 0. Its constructor registers ten work units, more than any other upgrade
 * unit here.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits
{
    [UpgradeAttribute(sourceRelease: "5.7", sourceVersion: 0, targetRelease: "5.8.0", targetVersion: 0, Description = "Single database convertion in RosettaMgr.exe.config and replacing option Use_Events_Xref with Event_ID_Option for appointment agents.")]
    public class FiveEight01UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEight01UpgradeUnit()
        {
            // WorkUnit0001 through WorkUnit0010 go into the inherited WorkUnits collection in
            // ascending numeric order, one instance each.
            WorkUnits.Add(new WorkUnit0001());
            WorkUnits.Add(new WorkUnit0002());
            WorkUnits.Add(new WorkUnit0003());
            WorkUnits.Add(new WorkUnit0004());
            WorkUnits.Add(new WorkUnit0005());
            WorkUnits.Add(new WorkUnit0006());
            WorkUnits.Add(new WorkUnit0007());
            WorkUnits.Add(new WorkUnit0008());
            WorkUnits.Add(new WorkUnit0009());
            WorkUnits.Add(new WorkUnit0010());
        }
    }
}
