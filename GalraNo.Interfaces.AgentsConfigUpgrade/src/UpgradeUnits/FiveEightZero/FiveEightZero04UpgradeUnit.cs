/*
 * Upgrade unit for release 5.8.0 from version 0.2 to 0.3, with WorkUnit0016 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightZero
{
    [UpgradeAttribute(sourceRelease: "5.8.0", sourceVersion: 0.2, targetRelease: "5.8.0", targetVersion: 0.3, 
        Description = "Update stylesheet location to 'http://www.stylesheets.example/public/CDA_NGMU2.xsl' if the client is using GalraNo stylesheet")]
    public class FiveEightZero04UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightZero04UpgradeUnit()
        {
            // The same work unit appears in FiveEightOne05 and FiveEightTwo05 at other source
            // versions.
            WorkUnits.Add(new WorkUnit0016());   
        }
    }
}
