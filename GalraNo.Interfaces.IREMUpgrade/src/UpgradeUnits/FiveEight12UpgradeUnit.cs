/*
 * Upgrade unit taking a 5.8 iREM from 1.1 to 1.2 through its single work unit, WorkUnit006, which
 * nests scheduleActivity under scheduleActivities.
 */
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;

namespace GalraNo.Interfaces.IREMUpgrade.UpgradeUnits
{
	/// <summary>
	/// Move scheduleActivity under scheduleActivities
	/// </summary>
	[Upgrade("5.8", 1.1, "5.8", 1.2, Description = "Move scheduleActivity under scheduleActivities")]
	public class FiveEight12UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight12UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit006());
		}
	}
}
