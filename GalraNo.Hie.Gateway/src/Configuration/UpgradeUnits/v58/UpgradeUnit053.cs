/*
 * Adds an IncludeStylesheetInfo element with value true to each Rhio's Xds section in the global
 * configuration, placing it directly before that section's LocalCommunity child. An Xds section
 * with no direct LocalCommunity child is left unchanged, and the unit still reports Success. Any
 * exception becomes a single Error activity.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
	/// <summary>
	/// Moves the numeric version from 1.31 to 1.32 within 5.8.2.
	/// </summary>
	[UpgradeAttribute(
		"5.8.2", 1.31,
		"5.8.2", 1.32,
		"5418E424-5C5D-4347-B3D4-E3D30051F47B",
		Description = "Adding style sheet flag to Rhio")]
	public class UpgradeUnit053 : BaseUpgradeUnit
	{
		public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
		{

			var started = DateTime.Now;
			try
			{
				var gtwConfig = GetConfig(configDocuments, VersionedDocumentType.GlobalConfiguration);
				// ToList gathers all matches before the loop inserts nodes into the same tree.
				var xdsList = gtwConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/Xds").ToList();

				foreach (var xds in xdsList)
				{
					var style = new XElement("IncludeStylesheetInfo", "true");
					// Look under Xds element for LocalCommunity element && append new element before it (as a sibling)
					var targetElm = xds.Element("LocalCommunity");
					if (targetElm != default(XElement))
						targetElm.AddBeforeSelf(style);
				}
				
				return new List<UpgradeActivity>() { new UpgradeActivity(ActivityIndicator.Success, 1.32, "Added style sheet flag to Rhio") { DateStarted = started, DateEnded = DateTime.Now } };
			}
			catch (Exception ex)
			{
				return new List<UpgradeActivity>() { new UpgradeActivity(ActivityIndicator.Error, 1.32, string.Format("Unable to add style sheet flag to Rhio\r\nError : {0}", ex)) { DateStarted = started, DateEnded = DateTime.Now } };
			}
		}
	}
}
