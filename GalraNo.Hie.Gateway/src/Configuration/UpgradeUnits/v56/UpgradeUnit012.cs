/*
 * Records the codebase version 5.6.5 in the Config document by adding a CodebaseVersion entry to
 * appSettings. It then reports progress 100 and returns one Success activity at version 0.89,
 * wrapped in a list by AsList.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;       

using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    /// <summary>
    /// Adds the codebase version app setting (5.6.5).
    /// </summary>
    [UpgradeAttribute("5.6.5", 0.88, "5.6.5", 0.89, Description = "Added codebase version for the web.config (5.6.5)")]
    public class UpgradeUnit012 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.Config);
            // AsList, from the Core extensions, turns the single activity into the list this
            // method must return.
            return AddCodeBaseAppSetting(config.Document, progressReporter).AsList();
        }

        private UpgradeActivity AddCodeBaseAppSetting(XDocument configDocument, IProgressReporter progressReporter)
        {
            DateTime dateStarted = DateTime.Now;

            // The lookup result is used directly, so the appSettings element must already exist
            // under the root configuration element.
            var appSettingsElement = configDocument.XPathSelectElement("/configuration/appSettings");
            // No existing CodebaseVersion entry is searched for or removed, so the new add element
            // is simply appended to appSettings.
            appSettingsElement.Add(new XElement("add", new XAttribute("key", "CodebaseVersion"), new XAttribute("value", "5.6.5")));

            progressReporter.ReportProgress(100);

            return new UpgradeActivity(ActivityIndicator.Success, 0.89, "CodebaseVersion node was added successfully")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };
        }
    }
}
