using GalraNo.Hie.Configuration.Attributes;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
    /// <summary>
    /// Upgrades the code base to 5.7.
    /// </summary>
    [Upgrade("5.6.5", 1.3, "5.7", 1, Description = "Upgrade to CodeBase 5.7.")]
    public class FiveSixFiveToFiveSevenUpgradeUnit : BaseUpgradeUnit
    {

    }
}
