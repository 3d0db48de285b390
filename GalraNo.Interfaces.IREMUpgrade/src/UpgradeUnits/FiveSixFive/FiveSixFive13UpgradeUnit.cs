using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive
{
	/// <summary>
	/// Moves the header practice phone and address into practice\contactInfo.
	/// </summary>
	[Upgrade("5.6.5", 1.2, "5.6.5", 1.3, Description = "Header uses PracticeInfo")]
	public class FiveSixFive13UpgradeUnit : BaseUpgradeUnit
	{
		public FiveSixFive13UpgradeUnit()
		{
            WorkUnits.Add(new WorkUnit003());
		}
	}
}
