using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Add Custom SOAP header configuration to config file.
    /// </summary>
    [Upgrade("5.8.0", 1.17, "5.8.0", 1.18,
        "A1FB42E1-F96A-4F49-AE37-E1982E7E48FA",
        Description = "Add custom SOAP header configuration.")]
    public class UpgradeUnit039 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes this upgrade unit.
        /// </summary>
        /// <param name="configDocuments">The list of <see cref="DocumentWithMetadata"/> config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The list of user activity messages to display.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // Unlike the 5.7.2 variant, there is no check for an existing CustomSoapHeader here.
            // The helper runs every time.
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);

            // Both units share the same identifier string in their Upgrade attribute, and each
            // passes its own target version, 1.18 here under 5.8.0.
            return CustomSoapConfigHelper.AddCustomSoapHeaderConfig(hieConfig, 1.18, "5.8.0").ToList();
        }
    }
}
