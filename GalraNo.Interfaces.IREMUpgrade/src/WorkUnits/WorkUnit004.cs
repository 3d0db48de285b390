/*
 * Replaces flat locationID children with a location/id structure throughout an iREM document. This
 * covers each encounter and its lab orders, procedures and financial transactions, schedule
 * activity location resources, and master file locations. Encounters and location resources also
 * carry extLocationID as an externalID attribute of id, and encounters carry locationID's
 * isDeleted flag as well; the others keep only the value. Edits are made in place, and any
 * exception becomes an Error activity while earlier edits stay.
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
	public class WorkUnit004 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{
			try
			{
				DateTime start = DateTime.Now;
				// Each step of this absolute path is a direct child, so only encounters directly
				// under /iREM/encounters are handled.
				var encounterNodes = xDocument.XPathSelectElements("/iREM/encounters/encounter");
				foreach (var encounterNode in encounterNodes)
				{
					MoveEncounterLocationId(encounterNode);
					MoveLabOrderLocationIds(encounterNode);
					MoveProcedureLocationIds(encounterNode);
					MoveFinancialTransactionLocationIds(encounterNode);
				}
				MoveScheduleActivityLocationResourceLocationIds(xDocument);
				MoveMasterFileLocationIds(xDocument);
				return new UpgradeActivity(ActivityIndicator.Success, 0,
											"Migrated encounter locationID and extLocationID information to new location node.") { DateStarted = start, DateEnded = DateTime.Now };
			}
			catch (Exception e)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 0, e.ToString());
			}
		}

		private void MoveEncounterLocationId(XElement encounterElement)
		{
			string locationIdValue = encounterElement.ElementValueOrEmpty("locationID");
			string isDeletedValue = encounterElement.Element("locationID").AttributeValueOrEmpty("isDeleted");
			string extLocationIdValue = encounterElement.ElementValueOrEmpty("extLocationID");
			// Example: locationID 12 with isDeleted N and extLocationID A7 becomes location/id
			// with value 12, externalID A7 and isDeleted N.
			var idElement = new XElement("id", locationIdValue);
			idElement.SetAttributeValue("externalID", extLocationIdValue);
			idElement.SetAttributeValue("isDeleted", isDeletedValue);
			var locationElement = new XElement("location", idElement);
			// The new location is appended as the last child; it does not take the old
			// locationID's position.
			encounterElement.Add(locationElement);
			encounterElement.Element("locationID").RemoveIfExists();
			encounterElement.Element("extLocationID").RemoveIfExists();
		}
		private void MoveLabOrderLocationIds(XElement encounterElement)
		{
			// The path is relative to this encounter, so only labOrder elements under its own labs
			// child are moved.
			MoveLocationIds(encounterElement.XPathSelectElements("labs/labOrder"));
		}
		private void MoveProcedureLocationIds(XElement encounterElement)
		{
			MoveLocationIds(encounterElement.XPathSelectElements("procedures/procedure"));
		}
		private void MoveFinancialTransactionLocationIds(XElement encounterElement)
		{
			MoveLocationIds(encounterElement.XPathSelectElements("financialTransactions/financialTransaction"));
		}
		private void MoveScheduleActivityLocationResourceLocationIds(XDocument xDocument)
		{
			// Reads scheduleActivity directly under iREM, the layout that WorkUnit006 later nests
			// under scheduleActivities.
			var locationResourceElements = xDocument.XPathSelectElements("/iREM/scheduleActivity/locationResources/locationResource");
			foreach (var locationResourceElement in locationResourceElements)
			{
				string locationIdValue = locationResourceElement.ElementValueOrEmpty("locationID");
				string extLocationIdValue = locationResourceElement.ElementValueOrEmpty("extLocationID");
				var idElement = new XElement("id", locationIdValue);
				idElement.SetAttributeValue("externalID", extLocationIdValue);
				var locationElement = new XElement("location", idElement);
				locationResourceElement.Add(locationElement);
				locationResourceElement.Element("locationID").RemoveIfExists();
				locationResourceElement.Element("extLocationID").RemoveIfExists();
			}
		}
		private void MoveMasterFileLocationIds(XDocument xDocument)
		{
			var masterFileLocationElements = xDocument.XPathSelectElements("/iREM/masterFiles/locations/location");
			foreach (var masterFileLocationElement in masterFileLocationElements)
			{
				string locationIdValue = masterFileLocationElement.ElementValueOrEmpty("locationID");
				// Master file entries are already location elements, so the value goes into a bare
				// id child, with no location wrapper and no externalID.
				var locationElement = new XElement("id", locationIdValue);
				masterFileLocationElement.Add(locationElement);
				masterFileLocationElement.RemoveIfExists("locationID");
			}
		}
		private void MoveLocationIds(IEnumerable<XElement> parentElements)
		{
			foreach (var parentElement in parentElements)
			{
				string locationIdValue = parentElement.ElementValueOrEmpty("locationID");
				MoveLocationId(locationIdValue, parentElement);
			}
		}
		/// <summary>
		/// A location element is added to every matched parent, whether or not it had a locationID.
		/// </summary>
		private void MoveLocationId(string locationId, XElement parentElement)
		{
			var idElement = new XElement("id", locationId);
			var locationElement = new XElement("location", idElement);
			parentElement.Add(locationElement);
			parentElement.RemoveIfExists("locationID");
		}
	}
}
