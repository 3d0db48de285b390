/*
 * Adds impersonation settings to the content generation section of the Config document. The new
 * settings are turned off, and the user name, domain and password attributes are added empty.
 * ExecuteInternal passes the document and the progress reporter to one helper and wraps the single
 * activity it returns in a list. Progress is reported only from inside that helper, and only on
 * the success path.
 */
using System;
using System.Collections.Generic;

using System.Xml.Linq;
using System.Xml.XPath;

using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    /// <summary>
    /// Adds impersonation settings for the content generation service.
    /// </summary>
    [UpgradeAttribute("5.6.5", 0.87, "5.6.5", 0.88, Description = "Impersonation for the content generation service")]
    public class UpgradeUnit011 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.Config);

            // Build document activities into a common list to be returned.
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>(){
                  UpdateContentGenerationServiceConfiguration(config.Document, progressReporter)
            };

           
            return upgradeActivities;
        }

        #region Private

        private static UpgradeActivity UpdateContentGenerationServiceConfiguration(XDocument configDocument, IProgressReporter progressReporter)
        {
            DateTime dateStarted = DateTime.Now;

            // The section must be a direct child of the root configuration element.
            var contentGenSection = configDocument.XPathSelectElement("/configuration/ContentGenerationConfigSection");

            if (contentGenSection == null)
            {
                // A missing section gives a Failure activity at version 0.88, the unit's target
                // version, and no attributes are added.
                return new UpgradeActivity(ActivityIndicator.Failure, 0.88, "ContentGenerationConfigSection was not found in the configuration.")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }

            // XElement.Add throws on a duplicate attribute name, so the section must not already
            // have any of these four attributes. Otherwise the upgrade fails with an exception
            // partway through.
            contentGenSection.Add(new XAttribute("enableImpersonation", "false"));
            // Progress is reported after each of the four attributes is added. A config without
            // the section reports no progress at all.
            progressReporter.ReportProgress(20);

            contentGenSection.Add(new XAttribute("impersonationUserName", ""));
            progressReporter.ReportProgress(20);

            contentGenSection.Add(new XAttribute("impersonationDomain", ""));
            progressReporter.ReportProgress(20);

            contentGenSection.Add(new XAttribute("impersonationPassword", ""));
            progressReporter.ReportProgress(20);

            // The message lists all four attribute names, so it has to be kept in step with the
            // Add calls above.
            return new UpgradeActivity(ActivityIndicator.Success, 0.88, "Added new attributes enableImpersonation, impersonationUserName, impersonationDomain, impersonationPassword to ContentGenerationConfigSection")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };
        }

      
        #endregion Private

    }
}
