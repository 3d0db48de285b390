using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using System;
using System.Linq;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Upgrade unit to add HPD skip configuration option.
    /// </summary>
    [Upgrade("5.8.0",1.15,"5.8.0",1.16,
        Description = "Adding SkipConfiguration option for HPD configuration.")]
    public class UpgradeUnit037 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes HPD skip configuration option for each rhio.
        /// </summary>
        /// <param name="configDocuments">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            
            // Stamped before the loop so the activity covers every Rhio being changed.
            var dateStarted = DateTime.Now;
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);
            var rhios = hieConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio").ToList();

            // An Hpd element is appended to every Rhio without checking for an existing one.
            // Running this a second time adds a duplicate Hpd node.
            foreach (var rhio in rhios)
            {
                var hpd = new XElement("Hpd");
                // The default is "true", so the provider directory is skipped until someone
                // configures it.
                hpd.Add(new XElement("SkipConfiguration", "true"));
                rhio.Add(hpd);
            } 

            return new List<UpgradeActivity>()
            {
                new UpgradeActivity(ActivityIndicator.Success,1.16, "5.8.0","Added SkipConfiguration option for HPD configuration.")
                {
                    DateStarted=dateStarted,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
