using System;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.IREMUpgrade.Contracts;
using GalraNo.Data;
using System.Linq;
using GalraNo.Core;
using GalraNo.Interfaces.IREMUpgrade;
using System.Xml.XPath;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
    /// <summary>
    /// Wraps a root-level scheduleActivity in a new scheduleActivities container.
    /// </summary>
    public class WorkUnit006 : IWorkUnit
    {
        // WorkUnit006
        // This class Upgrades version 5.8 from version 5.7. It takes scheduleActivity element directly underneath the root element, and creates a new<scheduleActivities> element underneath the root element,
        // it then takes the <scheduleActivity> element and relocates it underneath the new<scheduleActivities> element.
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
        {
            try
            {
                DateTime start = DateTime.Now;

                XElement root = xDocument.Element("iREM");
                if (root == null)
                {
                    return new UpgradeActivity(ActivityIndicator.Failure, 1.2, "5.8", "Failed to find root iREM");
                }

                // Only the first scheduleActivity directly under the root is moved; any others
                // stay where they are.
                XElement scheduleActivity = root.Element("scheduleActivity");
                if (scheduleActivity != null)
                {
                    XElement scheduleActivities = new XElement("scheduleActivities");
                    // Adding an element that already has a parent puts a copy into the new
                    // container, so the original is still under the root at this point.
                    scheduleActivities.Add(scheduleActivity); // sets scheduleActivity element into scheduleActivities element
                    root.Add(scheduleActivities); // adds the new scheduleActivities element into the root <iREM> element
                    // Removes the original that is still under the root; the copy inside
                    // scheduleActivities stays.
                    scheduleActivity.Remove(); // Removes the old scheduleActivity element
                    

                    return new UpgradeActivity(ActivityIndicator.Success, 0.00, "Moved scheduleActivity to new scheduleActivities node.")
                    {
                        DateStarted = start,
                        DateEnded = DateTime.Now
                    };                    
                }
                // Reported as Success, not Skipped, when there is nothing to move.
                return new UpgradeActivity(ActivityIndicator.Success, 1.2, "5.8", "Skipping, no schedule activity to relocate.")
                {
                    DateStarted = start,
                    DateEnded = DateTime.Now
                };  
            }
            catch(Exception e)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 0.00, e.ToString());
            }
                   
        }
    }

}
