using GalraNo.Hie.Configuration.Attributes;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
    /// <summary>
    /// Upgrades the code base to 5.8.
    /// </summary>
    [Upgrade("5.7", 1.1, "5.8", 1, Description = "Upgrade to CodeBase 5.8.")]
    public class FiveSevenToFiveEightUpgradeUnit : BaseUpgradeUnit
    {
	    
    }
}
