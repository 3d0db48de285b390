using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;
using System.Xml.XPath;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
	/// <summary>
	/// Changes the locationID and extLocationID node to the new location node.
	/// </summary>
	[Upgrade("5.7", 1.0, "5.7", 1.1, Description = "Move locationID and extLocationID node to a new location info node.")]
	public class FiveSeven11UpgradeUnit : BaseUpgradeUnit
	{

		public FiveSeven11UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit004());
		}
	}
}
