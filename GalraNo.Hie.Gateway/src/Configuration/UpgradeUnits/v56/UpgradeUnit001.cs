/*
 * Rewrites the type of seven section declarations in the web config so that each points at a class
 * in the GalraNo.Interfaces.HIEGateway assembly, with one UpdateTypeOfSection call per section.
 * The calls run in a fixed sequence, and each returns an UpgradeActivity that is appended to one
 * result list. After every step but the last, the list is checked for an Error activity. If one is
 * found, the method returns early with what it has, so the sections further down are not touched.
 * The progress reporter gets 14 after each step that passes.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    using System.Collections.Generic;
    using System.Linq;

    using Hie.Configuration;
    using Hie.Configuration.Attributes;
    using Hie.Configuration.ProgressReporters;
    using Hie.Configuration.Versioning;
    using Hie.Core.Extensions;

    /// <summary> 
    /// Moves configuration sections *Into* gateway
    /// </summary> 
    /// <changelist>94754</changelist> 
    [Upgrade(
        OldImplementationVersion = "5.6.5",
        OldConfigurationVersion = 0.5,
        NewImplementationVersion = "5.6.5",
        NewConfigurationVersion = 0.6,
        Description = @"Moved HieGateway specific configuration sections and providers to HieGateway dll",
        ChangeList = "94754"
        )]
    public class UpgradeUnit001 : BaseUpgradeUnit
    {
        /// <summary>
        /// Overrides UpgradeUnit::Execute
        /// </summary>
        /// <param name="documents">The documents.</param>
        /// <param name="progressReporter">The progress reporter.</param>
        /// <returns></returns>
        public override List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            // GetConfig picks the web config out of the documents, and every step below passes its
            // Document to the webConfigHelper member.
            var config = this.GetConfig(documents, VersionedDocumentType.WebConfigDocument);

            // ContentGeneration
            var result = new List<UpgradeActivity> { webConfigHelper.UpdateTypeOfSection(config.Document, "ContentGenerationConfigSection", "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.ContentGenerationConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null") };
            // Only the newest entry can be an error here, but Any scans the whole list. Example:
            // if the ContentGeneration update returns Error, result holds that single entry and is
            // returned before any progress is reported.
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            // Progress is reported only after a step has passed its error check, so a failed step
            // reports nothing.
            progressReporter.ReportProgress(14);

            // XDR
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "XdrConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.XdrServiceConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));
            // Example: if the Xdr update fails, result holds two entries, ContentGeneration's and
            // Xdr's, and XDS and the later sections are not updated.
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            progressReporter.ReportProgress(14);

            // XDS
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "XdsConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.Xds.XdsServiceConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            progressReporter.ReportProgress(14);

            // GalraNoService
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "GalraNoServiceConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.GalraNoServiceConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            progressReporter.ReportProgress(14);

            // AtnaAuditClient
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "AuditServiceConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.AtnaAuditClientServiceConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            progressReporter.ReportProgress(14);

            // XDM
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "XdmConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.XdmServiceConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));
            if (result.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                return result;
            }

            progressReporter.ReportProgress(14);

            // The PatientServices update is the last step. Its activity is appended and returned
            // whatever its indicator, with no Error check after it.
            result.Add(
                webConfigHelper.UpdateTypeOfSection(
                    config.Document,
                    "PatientServicesConfigSection",
                    "GalraNo.Interfaces.HIEGateway.Configuration.ConfigSections.PatientServices.PatientServicesConfig, GalraNo.Interfaces.HIEGateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null"));

            progressReporter.ReportProgress(14);

            // Returns one activity per attempted section: seven when every check passed, fewer
            // when an error stopped the run.
            return result;
        }
    }
}
