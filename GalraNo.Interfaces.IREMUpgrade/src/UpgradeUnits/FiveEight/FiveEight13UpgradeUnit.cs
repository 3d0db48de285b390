using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveEight
{
	/// <summary>
	/// Move external id under external ids and add external system information
	/// </summary>
	[Upgrade("5.8", 1.2, "5.8", 1.3, Description = "Move external id under external ids and add external system information")]
	public class FiveEight13UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight13UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit007());
		}
	}
}
