/*
 * Upgrade unit for release 5.8.1 from version 0.3 to 0.4, with one WorkUnit0016 instance in the
 * inherited WorkUnits collection.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [UpgradeAttribute(sourceRelease: "5.8.1", sourceVersion: 0.3, targetRelease: "5.8.1", targetVersion: 0.4,
        Description = "Update stylesheet location to 'http://www.stylesheets.example/public/CDA_NGMU2.xsl' if the client is using GalraNo stylesheet")]
    public class FiveEightOne05UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne05UpgradeUnit()
        {
            // The same work unit backs FiveEightZero04 and FiveEightTwo05, each at a different
            // source version.
            WorkUnits.Add(new WorkUnit0016());
        }
    }
}
