using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
	/// <summary>
	/// Upgrades the code base to 5.6.5.
	/// </summary>
	[Upgrade("5.6.0", 0.0, "5.6.5", 1, Description = "Upgrade to CodeBase 5.6.5")]
	public class FiveSixZeroToFiveSixFiveUpgradeUnit : BaseUpgradeUnit
	{
		
	}
}
