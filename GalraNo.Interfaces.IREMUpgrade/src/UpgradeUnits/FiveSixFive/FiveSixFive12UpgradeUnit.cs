/*
 * Upgrade unit taking a 5.6.5 iREM from 1.1 to 1.2; its only work unit, WorkUnit002, adds a header
 * built from the encounters.
 */
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive
{
	/// <summary>
	/// Adds document header to IREM.
	/// </summary>
	[Upgrade("5.6.5", 1.1, "5.6.5", 1.2, Description = "Added Document Header")]
	public class FiveSixFive12UpgradeUnit : BaseUpgradeUnit
	{
		public FiveSixFive12UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit002());
		}
	}
}
