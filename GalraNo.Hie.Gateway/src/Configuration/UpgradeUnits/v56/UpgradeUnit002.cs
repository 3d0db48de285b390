/*
 * Moves the web config's references from the old GalraNo.Interfaces names to the renamed
 * GalraNo.Hie.Gateway assembly and namespaces. ExecuteInternal runs three passes over the same web
 * config document in order: section declaration types, then WCF client endpoint contracts, then
 * WCF server endpoint service and contract names. Each pass appends one UpgradeActivity per
 * mapping to a shared result list and reports progress through the reporter held in a field.
 * Unlike UpgradeUnit001, no pass stops on an Error activity, so every mapping is attempted.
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
    /// Renaming GalraNo.Interfaces.HieGateway to GalraNo.Hie.Gateway
    /// </summary>
    /// <changelist>96773</changelist>
    [Upgrade(
        OldImplementationVersion = "5.6.5",
        OldConfigurationVersion = 0.6,
        NewImplementationVersion = "5.6.5",
        NewConfigurationVersion = 0.7,
        Description = @"Moved GalraNo.Interfaces.HieGateway --> GalraNo.Hie.Gateway",
        ChangeList = "96773")]
    public class UpgradeUnit002 : BaseUpgradeUnit
    {
        /// <summary>
        /// Maps each config section name to its new type string in the renamed GalraNo.Hie.Gateway
        /// assembly. The version and other assembly-name parts stay the same as in UpgradeUnit001.
        /// </summary>
        private readonly Dictionary<string, string> configSectionDeclarations;

        /// <summary>
        /// Set at the start of ExecuteInternal so the private pass methods can report without
        /// taking a parameter. It stays null until then, so those methods must only run after that
        /// assignment.
        /// </summary>
        private IProgressReporter progressReporter;

        public UpgradeUnit002()
        {
            this.configSectionDeclarations = new Dictionary<string, string>
                                             {
                                                 {
                                                     "ContentGenerationConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("ContentGenerationConfig")
                                                 },
                                                 {
                                                     "XdrConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("XdrServiceConfig")
                                                 },
                                                 {
                                                     "XdsConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("Xds.XdsServiceConfig")
                                                 },
                                                 {
                                                     "GalraNoServiceConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("GalraNoServiceConfig")
                                                 },
                                                 {
                                                     "AuditServiceConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("AtnaAuditClientServiceConfig")
                                                 },
                                                 {
                                                     "XdmConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("XdmServiceConfig")
                                                 },
                                                 {
                                                     "PatientServicesConfigSection",
                                                     "GalraNo.Hie.Gateway.Configuration.ConfigSections.{0}, GalraNo.Hie.Gateway, Version=5.6.2.4, Culture=neutral, PublicKeyToken=null".FormatStr("PatientServices.PatientServicesConfig")
                                                 }
                                             };
        }

        /// <summary>
        /// Upgrades from the provided documents.
        /// </summary>
        /// <param name="documents">The documents.</param>
        /// <param name="reporter">The progress reporter.</param>
        /// <returns></returns>
        public override List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> documents,
            IProgressReporter reporter)
        {
            // Fetches the web config; all three passes below receive the same Document object.
            var config = this.GetConfig(documents, VersionedDocumentType.WebConfigDocument);
            // Must happen before the pass calls, because they read progressReporter.
            progressReporter = reporter;

            var result = new List<UpgradeActivity>();

            // Result grows by 7 section activities, then 2 client activities, then 8 server
            // activities, 17 in all, since each loop iteration adds exactly one.
            this.UpgradeSectionNameDeclarations(config.Document, result);

            this.UpgradeClientEndpoints(config.Document, result);

            this.UpgradeServerEndpoints(config.Document, result);

            // Returned as is, Error activities included; nothing in this unit inspects the
            // indicators.
            return result;
        }

        /// <summary>
        /// Applies each entry of configSectionDeclarations to the section named by its key, in the
        /// dictionary's enumeration order.
        /// </summary>
        private void UpgradeSectionNameDeclarations(System.Xml.Linq.XDocument config, List<UpgradeActivity> result)
        {
            // Sections
            foreach (var configSectionDeclaration in this.configSectionDeclarations)
            {
                // The helper receives the section name and the full assembly-qualified type, and
                // one activity comes back per section whatever its outcome.
                var upgradeActivity = webConfigHelper.UpdateTypeOfSection(
                    config, 
                    configSectionDeclaration.Key, 
                    configSectionDeclaration.Value);

                result.Add(upgradeActivity);

                // Reports 5 per section, 35 over the seven entries. With the 25 from the client
                // pass and the 40 from the server pass, the amounts total 100.
                this.progressReporter.ReportProgress(5);
            }
        }

        /// <summary>
        /// Repoints the two WCF client endpoints whose contract is an old
        /// GalraNo.Interfaces.Interoperability type. The map's keys are the old contract type
        /// names, and its values are the same-named contracts under GalraNo.Hie.Gateway.Contracts.
        /// </summary>
        private void UpgradeClientEndpoints(System.Xml.Linq.XDocument config, List<UpgradeActivity> result)
        {
            var updatedClients = new Dictionary<string, string>{ 
                { "GalraNo.Interfaces.Interoperability.Contracts.AuditService.ServiceContracts.IAtnaAuditClientService", "GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts.IAtnaAuditClientService" }, 
                { "GalraNo.Interfaces.Interoperability.Contracts.GalraNoServices.ServiceContracts.IGalraNoService", "GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService" } };

            // This 5 is reported before any client is updated, so it is sent even if both updates
            // then fail.
            progressReporter.ReportProgress(5);

            foreach (var updatedClient in updatedClients)
            {
                var upgradeActivity = webConfigHelper.UpdateWcfClientEndpoint(config, updatedClient.Key, updatedClient.Value);

                result.Add(upgradeActivity);

                // Reports 10 per client, 20 over the two entries.
                progressReporter.ReportProgress(10);
            }
        }

        /// <summary>
        /// Renames eight WCF services. Each key is the old service type name under
        /// GalraNo.Interfaces.HIEGateway, and its ServiceConfig gives the new service name and the
        /// new contract name.
        /// </summary>
        private void UpgradeServerEndpoints(System.Xml.Linq.XDocument config, List<UpgradeActivity> result)
        {
            // Expected Types: GalraNo.Hie.Gateway.{SUBNAMESPACE}.{SERVICENAME}
            var updatedServiceValues = new Dictionary<string, ServiceConfig>
                                            {
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.T63Services.T63ServiceType", 
                                                    new ServiceConfig("GalraNo.Hie.Gateway.T63Services.T63ServiceType", "GalraNo.Hie.Gateway.T63Services.IT63Service")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.XdsClientServices.XdsService", 
                                                    new ServiceConfig("GalraNo.Hie.Gateway.XdsClientServices.XdsService", "GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.AtnaAuditClientServices.AtnaAuditClientService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.AtnaAuditClientServices.AtnaAuditClientService",
                                                        "GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts.IAtnaAuditClientService")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.PatientServices.PatientService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.PatientServices.PatientService",
                                                        "GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts.IPatientService")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.GalraNoServices.GalraNoService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.GalraNoServices.GalraNoService",
                                                        "GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.XdrServices.XdrService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.XdrServices.XdrService",
                                                        "GalraNo.Hie.ExternalServiceTypes.EbXml.DocumentRepository_PortType")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.GalraNoServices.ContentGenerationService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.GalraNoServices.ContentGenerationService",
                                                        "GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IContentGenerationService")
                                                },
                                                {
                                                    "GalraNo.Interfaces.HIEGateway.HieGatewayDiscoveryService",
                                                    new ServiceConfig(
                                                        "GalraNo.Hie.Gateway.HieGatewayDiscoveryService",
                                                        "GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts.IHieGatewayDiscoveryService")
                                                },
                                            };
            // Most contracts move to GalraNo.Hie.Gateway.Contracts. The exceptions are
            // XdsService's neighbour XdrService, which takes
            // GalraNo.Hie.ExternalServiceTypes.EbXml.DocumentRepository_PortType, and
            // T63ServiceType, which takes an interface in its own T63Services namespace.
            foreach (var updatedService in updatedServiceValues)
            {
                // The old name selects the endpoint, and the new service and contract names come
                // from the ServiceConfig fields.
                var upgradeActivity = webConfigHelper.UpdateWcfServerEndpoint(
                    config,
                    updatedService.Key,
                    updatedService.Value.serviceName,
                    updatedService.Value.contractname);

                result.Add(upgradeActivity);

                // Reports 5 per service, 40 over the eight entries.
                progressReporter.ReportProgress(5);
            }
        }

        /// <summary>
        /// Pairs a new service type name with its contract type name, so one dictionary value can
        /// carry both to UpdateWcfServerEndpoint.
        /// </summary>
        private struct ServiceConfig
        {
            public string serviceName;

            public string contractname;

            /// <summary>
            /// Assigns both fields because a struct constructor must set every field before it
            /// returns.
            /// </summary>
            public ServiceConfig(string serviceName, string contractname)
            {
                this.serviceName = serviceName;
                this.contractname = contractname;
            }
        }
    }
}
