using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Removing GalraNo service terminologies
    /// </summary>
    [Upgrade("5.8.0", 1.14, "5.8.0", 1.15,
        "5596D187-B03F-4D64-8AE7-5CF2993F09CE",
        Description = "Removing GalraNo Service Terminologies")]
    public class UpgradeUnit036 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes Removing the GalraNo terminologies.
        /// </summary>
        /// <param name="configDocuments">The list of <see cref="DocumentWithMetadata"/> config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var dateStarted = DateTime.Now;
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);
            // This matches only GalraNo elements that sit directly under each Rhio. Copies at any
            // other level are kept.
            var galraNoCodeSystemNameList = hieConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/GalraNo");

            // The Remove extension on a sequence of nodes materializes the matches first, so
            // removing them while enumerating is fine. If nothing matches, the call does nothing.
            galraNoCodeSystemNameList.Remove();

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Success, 1.15, "5.8.0",
                    "Removing GalraNo service terminologies.")
                {
                    DateStarted = dateStarted, 
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
