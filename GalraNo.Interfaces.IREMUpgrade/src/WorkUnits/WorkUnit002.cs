/*
 * Builds a header for an iREM document that lacks one, inserts it as iREM's first child and sets
 * the iREM version attribute. The event info comes from the first encounter. The originating and
 * destination sites come from the last encounter's servicingFacility and sendingApplication
 * elements. Without encounters, placeholders with empty values are used. An existing header leaves
 * the document unchanged, and any exception becomes an Error activity.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using System;
using System.Linq;
using System.Xml.Linq;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	class WorkUnit002 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, System.String queueId)
		{
			try
			{
                DateTime start = DateTime.Now;
                if (HasDocumentHeader(xDocument))
				{
                    return new UpgradeActivity(ActivityIndicator.Success, 0, "Document already has a header.") { DateStarted = start, DateEnded = DateTime.Now };
				}
		
				AddDocumentHeader(xDocument);

                return new UpgradeActivity(ActivityIndicator.Success, 0, "Added Document Header") { DateStarted = start, DateEnded = DateTime.Now };
			}
			catch (Exception e)
			{
				// Unlike the success results, the Error activity carries no start or end time.
				return new UpgradeActivity(ActivityIndicator.Error, 0, e.ToString());
			}
		}

		private bool HasDocumentHeader(XDocument xdocument)
		{
			return xdocument.Element("iREM").Element("header") != null;
		}

		private void AddDocumentHeader(XDocument xDocument)
		{
			xDocument.Element("iREM").SetAttributeValue("version", "3.3"); //Version must always be set to 3.3 for upgrade to new code base 5.6.5.
			// AddFirst places the header before every other child of iREM.
			xDocument.Element("iREM").AddFirst(GenerateHeaderElement(xDocument));
		}

		private XElement GenerateHeaderElement(XDocument xDocument)
		{



			// Fourteen digits of local time: year, month, day, hour on a 24-hour clock, minute and
			// second.
			string transmissionDate = DateTime.Now.ToString("yyyyMMddHHmmss");
			var tip = new XElement("transmissionInfo",
									new XElement("ack", "statusOnly"),
									new XElement("transmitDateTime", transmissionDate),
									new XElement("reportDirection", "outbound"));

			var encounterNode = xDocument.Descendants("encounters")
				.Descendants("encounter").FirstOrDefault();

			var eventInfo = new XElement("eventInfo", new XElement("eventType", ""),
				new XElement("eventDateTime", ""));

			if (encounterNode != null)
			{

				// Once an encounter exists, visitContexts/context/encounterStatus and its name
				// attribute are required; a missing one throws, and the outer catch reports an
				// Error.
				var visitContext = encounterNode.Element("visitContexts").Element("context");
				var encounterStatus = visitContext.Element("encounterStatus");
				var eventName = encounterStatus.Attribute("name").Value;
				var startDate = encounterNode.ValueOrEmpty("start");

				// encounterStatus already has a parent, so LINQ to XML adds a copy and the
				// encounter keeps its original. In this branch the empty eventType is replaced by
				// that copy plus an eventName taken from its name attribute.
				eventInfo = new XElement("eventInfo",
					encounterStatus,
					new XElement("eventName", eventName),
									new XElement("eventDateTime", startDate));

			}

			var originatingSiteInfo = GetOriginatingSiteInfoFromEncounters(xDocument);

			// The last encounter's sendingApplication element is placed as it is, under its own
			// name. With no encounter it is null, and the XElement constructor skips null content.
			var destinationSite = GetDestinationOrSenderSite(xDocument, "sendingApplication");

			var headerElement = new XElement("header", tip, eventInfo, originatingSiteInfo, destinationSite);

			headerElement.Name = "header";
			return headerElement;
		}

		private XElement GetOriginatingSiteInfoFromEncounters(XDocument xDocument)
		{
			var encounterServicingFacility = GetDestinationOrSenderSite(xDocument, "servicingFacility");
			if (encounterServicingFacility == null)
			{
				return new XElement("originatingSiteInfo",
						  		new XElement("servicingFacility",
							  			 new XElement("application",
								  					  new XAttribute("id", ""),
					  								  new XAttribute("name", "") ) ) );
			}
			// Only the servicingFacility's application child is kept, directly under
			// originatingSiteInfo, whereas the fallback keeps a servicingFacility level. Without
			// an application child, originatingSiteInfo is left empty.
			return new XElement("originatingSiteInfo", encounterServicingFacility.Element("application" ) );
		}

		/// <summary>
		/// Gets the named site element of the last encounter in the document, or null if there is none.
		/// </summary>
		private XElement GetDestinationOrSenderSite(XDocument xDocument, System.String siteElementName)
		{
			var encounters = xDocument.Descendants("encounters");
			if (encounters == null) return null;
			// Takes the last encounter in document order across all encounters elements, unlike
			// the first encounter used for the event info.
			var lastItem = encounters.Descendants("encounter").LastOrDefault();
			if (lastItem == null) return null;
			return lastItem.Element(siteElementName);
		}
	}

}
