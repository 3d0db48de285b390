using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive
{
	/// <summary>
	/// Changes the enterprise ID element to enterprise\ID
	/// </summary>
	[Upgrade("5.6.5", 1.0, "5.6.5", 1.1, Description = "Moved EnterpriseID to Enterprise\\ID")]
	public class FiveSixFive11UpgradeUnit : BaseUpgradeUnit
	{
		public FiveSixFive11UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit001());
		}
	}
}
