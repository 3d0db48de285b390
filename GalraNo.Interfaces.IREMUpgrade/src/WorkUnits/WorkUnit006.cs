using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using System;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	/// <summary>
	/// Moves IRem/scheduleActivity under /IREM/scheduleActivities/scheduleActivity
	/// </summary>
	public class WorkUnit006 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{
			try
			{
				DateTime start = DateTime.Now;
				XNode schedule;

				// A top-level scheduleActivity is moved; otherwise one already under
				// scheduleActivities is taken.
				if(ScheduleActivityNodeExists(xDocument))
				{
					schedule = xDocument.Element("iREM").Element("scheduleActivity");
					schedule.Remove();
				}
				else
				{
					// Yields null when neither scheduleActivity nor scheduleActivities exists, which is
					// reported as a skip.
					schedule = xDocument.Element("iREM").Element("scheduleActivities")?.Element("scheduleActivity");
				}

				
				if (schedule == null)
				{
					return new UpgradeActivity(ActivityIndicator.Success, 0, "Skipping, no scheduleActivity info in iREM.") { DateStarted = start, DateEnded = DateTime.Now };
				}

				var scheduleActivities = new XElement("scheduleActivities");
                xDocument.Element("iREM").Add(scheduleActivities);
				// A top-level node was detached above, so it is moved rather than copied.
				scheduleActivities.Add(schedule);

				return new UpgradeActivity(ActivityIndicator.Success, 0, "Moved scheduleActivity under scheduleActivities node.") { DateStarted = start, DateEnded = DateTime.Now };
			}
			catch (Exception e)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 0, e.ToString());
			}
		}

		private bool ScheduleActivityNodeExists(XDocument xDocument)
		{
			var node = xDocument.Element("iREM").Element("scheduleActivity");
			return node != null;
		}
	}
}
