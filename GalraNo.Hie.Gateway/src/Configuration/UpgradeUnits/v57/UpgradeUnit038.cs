/*
 * Adds the custom SOAP header configuration to the HIE configuration document through the shared
 * CustomSoapConfigHelper, moving step 1.14 to 1.15 of 5.7.2. If a CustomSoapHeader element is
 * already found, it reports a failure and changes nothing.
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
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Add Custom SOAP header configuration to config file.
    /// </summary>
    [Upgrade("5.7.2", 1.14, "5.7.2", 1.15,
        "A1FB42E1-F96A-4F49-AE37-E1982E7E48FA",
        Description = "Add custom SOAP header configuration.")]
    public class UpgradeUnit038 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes this upgrade unit.
        /// </summary>
        /// <param name="configDocuments">The list of <see cref="DocumentWithMetadata"/> config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // Only the HIE configuration document is used here; the other documents in the list
            // are left untouched.
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);

            // All is true for an empty sequence, so a document with no elements also takes the
            // helper path. The helper's activities are returned as a list, tagged with 1.15 and
            // 5.7.2.
            return hieConfig.Document.Elements().All(e => e.Name != "CustomSoapHeader") ?
                CustomSoapConfigHelper.AddCustomSoapHeaderConfig(hieConfig, 1.15, "5.7.2").ToList() :
                    new List<UpgradeActivity>
                    {
                        new UpgradeActivity(ActivityIndicator.Failure, 1.15,
                            "5.7.2", "Custom SOAP header configuration already exist")
                        {
                            // Both times are read as the failure activity is built because no work
                            // runs on this path, so its recorded duration is near zero.
                            DateStarted = DateTime.Now,
                            DateEnded = DateTime.Now
                        }
                    };
        }
    }
}
