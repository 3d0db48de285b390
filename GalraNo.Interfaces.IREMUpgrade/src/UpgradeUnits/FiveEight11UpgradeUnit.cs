using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
	/// <summary>
	/// Changes the practices in the header node to practices\practice
	/// </summary>
	[Upgrade("5.8", 1.0, "5.8", 1.1, Description = "Move practice information under practices node.")]
	public class FiveEight11UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight11UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit005());
		}
	}
}
