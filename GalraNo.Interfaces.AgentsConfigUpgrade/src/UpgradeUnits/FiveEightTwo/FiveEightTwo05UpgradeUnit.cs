/*
 * Upgrade unit for release 5.8.2 from version 0.3 to 0.4, with WorkUnit0016 as its only work unit.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightTwo
{
    [UpgradeAttribute(sourceRelease: "5.8.2", sourceVersion: 0.3, targetRelease: "5.8.2", targetVersion: 0.4, 
        Description = "Update stylesheet location to 'http://www.stylesheets.example/public/CDA_NGMU2.xsl' if the client is using GalraNo stylesheet")]
    public class FiveEightTwo05UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightTwo05UpgradeUnit()
        {
            // The same work unit is used by FiveEightZero04 and FiveEightOne05, each at a
            // different source version.
            WorkUnits.Add(new WorkUnit0016());   
        }
    }
}
