/*
 * Moves the header practice's phone and address into a new practice/contactInfo element, renaming
 * phone to work. It returns Success without changes when there is no practice or it has neither
 * child. Any exception, such as a missing iREM or header, becomes an Error activity.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.IREMUpgrade;
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	public class WorkUnit003 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{

			try
			{
				DateTime start = DateTime.Now;
				var practiceNode = xDocument.Element("iREM").Element("header").Element("practice");
				if(practiceNode == null){
					return new UpgradeActivity(ActivityIndicator.Success, 0, "Skipping, no practice info in header.") { DateStarted = start, DateEnded = DateTime.Now };
				}
				var phoneElement = practiceNode.Element("phone");
				var addressElement = practiceNode.Element("address");
				if (phoneElement == null && addressElement == null) {
					return new UpgradeActivity(ActivityIndicator.Success, 0, "Skipping, no phone or address info for header practice.") { DateStarted = start, DateEnded = DateTime.Now };				
				}
				if(phoneElement != null) phoneElement.Name = "work";
				// Elements that already have a parent are copied when added, so the originals are
				// removed next. Phone is renamed first, so its copy is named work.
				practiceNode.Add(new XElement("contactInfo", phoneElement, addressElement));
				if (phoneElement != null) phoneElement.Remove();
				if (practiceNode.Element("address") != null) practiceNode.Element("address").Remove();

				return new UpgradeActivity(ActivityIndicator.Success, 0, "Upgraded header practice information.") { DateStarted = start, DateEnded = DateTime.Now };
			}
			catch (Exception e)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 0, e.ToString());
			}
		}
	}
}
