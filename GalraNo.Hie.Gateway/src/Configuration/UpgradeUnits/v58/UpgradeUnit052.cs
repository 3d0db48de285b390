/*
 * Ensures the administration web.config has an httpRuntime element under system.web carrying
 * maxUrlLength 4000 and relaxedUrlToFileSystemMapping true. ExecuteInternal fetches the
 * administration configuration and returns the single activity from AddHttpRuntimeKey. That
 * activity is NoAction when both attributes already exist and Success after adding whichever are
 * missing. If anything throws, it is Error with the exception text.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
	using System.Xml.XPath;
	using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
	/// <summary>
	/// Moves the numeric version from 1.30 to 1.31 within 5.8.2.
	/// </summary>
	[UpgradeAttribute(
		"5.8.2", 1.30,
		"5.8.2", 1.31,
		"3418E424-5C5D-4347-B3D4-E3D30051F47B",
		Description = "Adding httpRuntime key to HieAdministration web.config")]
	public class UpgradeUnit052 : BaseUpgradeUnit
	{
		public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
		{
			var hieAdminConfig = GetConfig(configDocuments, VersionedDocumentType.HieAdminConfiguration);
			return (new List<UpgradeActivity>() { AddHttpRuntimeKey(hieAdminConfig.Document) });
		}

		/// <summary>
		/// Add "httpRuntime" key to system.web section of configuration file.
		/// </summary>
		/// <param name="configDocument">Configuration file to modify</param>
		/// <returns>Returns an UpgradeActivity object</returns>
		private UpgradeActivity AddHttpRuntimeKey(XDocument configDocument)
		{
			var started = DateTime.Now;
			try
			{
				// Validate that keys don't already exist
				var maxUrlLengthAttr = configDocument.XPathSelectElement("/configuration/system.web/httpRuntime[@maxUrlLength]");
				// The [@attribute] predicates select httpRuntime only when it carries that
				// attribute, so each variable is non-null exactly when its attribute is present.
				var relaxedUrlToFileSystemMappingAttr = configDocument.XPathSelectElement("/configuration/system.web/httpRuntime[@relaxedUrlToFileSystemMapping]");
				if (maxUrlLengthAttr != null && relaxedUrlToFileSystemMappingAttr != null)
					return new UpgradeActivity(ActivityIndicator.NoAction, 1.31, "httpRuntime key has already been added to the HieAdministration web.config.  No update performed during this work unit.") { DateStarted = started, DateEnded = DateTime.Now };

				// create key if it doesn't exist
				var systemWeb = configDocument.XPathSelectElement("/configuration/system.web") ?? new XElement("system.web");

				// create key if it doesn't exist
				var httpRuntime = systemWeb.XPathSelectElement("httpRuntime");
				// After adding, the element is queried again so that httpRuntime refers to the
				// node now held by systemWeb.
				if (httpRuntime == null)
				{
					systemWeb.Add(new XElement("httpRuntime"));
					httpRuntime = systemWeb.XPathSelectElement("httpRuntime");
				}

				// With neither attribute present, both are added. When only maxUrlLength is
				// missing, just that one is added. The else branch therefore only runs when
				// maxUrlLength exists, because the both-present case returned earlier. For
				// example, an existing httpRuntime with maxUrlLength 2048 keeps 2048 and gains
				// relaxedUrlToFileSystemMapping="true".
				if (maxUrlLengthAttr == null && relaxedUrlToFileSystemMappingAttr == null)
					httpRuntime.Add(new XAttribute("maxUrlLength", 4000), new XAttribute("relaxedUrlToFileSystemMapping", true));
				else if (maxUrlLengthAttr == null)
					httpRuntime.Add(new XAttribute("maxUrlLength", 4000));
				else
					httpRuntime.Add(new XAttribute("relaxedUrlToFileSystemMapping", true));

				return new UpgradeActivity(ActivityIndicator.Success, 1.31, "Added httpRuntime key to HieAdministration web.config") { DateStarted = started, DateEnded = DateTime.Now };
			}
			catch (Exception ex)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 1.31, string.Format("Unable to add httpRuntime key to HieAdministration web.config\r\nError : {0}", ex)) { DateStarted = started, DateEnded = DateTime.Now };
			}
		}
	}
}
