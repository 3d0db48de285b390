/*
 * Moves iREM/header/practice into a new iREM/header/practices element and marks it active=Y. If
 * the document already holds practices/practice, it returns Success without changes; with neither
 * layout, it returns Error. Any exception also becomes an Error activity.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Interfaces.IREMUpgrade;
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	/// <summary>
	/// Moves IREM\header\practice node to IREM\header\practices\practice
	/// </summary>
	public class WorkUnit005 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{
			try
			{
				DateTime start = DateTime.Now;
				var practiceNode = xDocument.Element("iREM").Element("header").Element("practice");
				if (practiceNode == null)
				{
                    if (xDocument.XPathSelectElement("iREM/header/practices/practice") != null)
                    {
                        return new UpgradeActivity(ActivityIndicator.Success, 0, "Skipping, no practice info in header.") { DateStarted = start, DateEnded = DateTime.Now };   
                    }
                    return new UpgradeActivity(ActivityIndicator.Error, 0, "Skipping,the header doesn't have practice or practices info.") { DateStarted = start, DateEnded = DateTime.Now };
				}

                // Adding an XAttribute throws when practice already has an active attribute, and
                // the catch then reports an Error.
                practiceNode.Add(new XAttribute("active", "Y"));
                xDocument.Element("iREM").Element("header").Add(new XElement("practices"));
                // The practice is still attached, so Add stores a copy and the original is removed
                // next. If the header already had a practices element, Element returns that first
                // one rather than the one just appended.
                xDocument.Element("iREM").Element("header").Element("practices").Add(practiceNode);
                practiceNode.Remove();

                return new UpgradeActivity(ActivityIndicator.Success, 0, "Moved practice information under practices node.") { DateStarted = start, DateEnded = DateTime.Now };
			}
			catch (Exception e)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 0, e.ToString());
			}
		}
	}
}
