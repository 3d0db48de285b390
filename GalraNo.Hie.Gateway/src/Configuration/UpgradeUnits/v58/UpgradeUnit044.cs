/*
 * Repairs the WCF service registrations for the XDS registry in the gateway Web.config. It removes
 * service elements registered under the 'XdsRegidtry' namespace spelling, then adds the secure and
 * non-secure 'XdsRegistry' service elements if they are not already present. ExecuteInternal gets
 * the WEB document and passes its XDocument to CorrectRegistryChannel, which edits the tree in
 * place and reports one UpgradeActivity. Removal runs before the lookups for the correct names,
 * and each add is guarded by a lookup, so a second run finds the corrected elements and changes
 * nothing.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.0", 1.22, "5.8.0", 1.23, "FB5999E8-1101-4355-8A00-DAB767D98C6B", Description = "Correcting XdsRegistry Service")]
    public class UpgradeUnit044 : BaseUpgradeUnit
    {
        /// <summary>
        ///     Executes this instance of the upgrade unit
        /// </summary>
        /// <param name="configDocuments">The configuration documents.</param>
        /// <param name="progressReporter">The progress reporter.</param>
        /// <returns>List{UpgradeActivity}.</returns>
        public override List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter)
        {
            // Captured once so the activity's DateStarted marks when the whole unit began, not
            // when the XML edit started.
            var started = DateTime.Now;

            // get a reference to the gateway's Web.config
            DocumentWithMetadata gatewayWebConfig = GetConfig(configDocuments, VersionedDocumentType.WEB);

            // create the upgrade activity list
            var upgradeActivities = CorrectRegistryChannel(started, gatewayWebConfig.Document).AsList();

            // return the list of upgrade activities
            return upgradeActivities;
        }

        /// <summary>
        /// Edits the document in place and returns OK after the changes, or CRITICAL with no edits
        /// when the services section is absent. Nothing here catches exceptions, so any exception
        /// thrown by the XML calls reaches the caller.
        /// </summary>
        private UpgradeActivity CorrectRegistryChannel(DateTime started, XDocument configDocument)
        {
            // /configuration/system.serviceModel/services/service
            var servicesElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/services");

            if (servicesElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.CRITICAL, 1.22, "Can not locate /configuration/system.serviceModel/services in the configuration file")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            // SecureXdsRegistryService
            var secureXdsRegistryService = servicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegidtry.SecureXdsRegistryService']");
            // XPathSelectElement yields only the first match, so each run removes at most one
            // element per old name.
            if (secureXdsRegistryService != null)
            {
                secureXdsRegistryService.Remove(); // remove the misnamed service
            }

            // XdsRegistryService
            var xdsRegistryService = servicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegidtry.XdsRegistryService']");
            if (xdsRegistryService != null)
            {
                xdsRegistryService.Remove(); // remove the misnamed service
            }

            // SecureXdsRegistryService
            secureXdsRegistryService = servicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegistry.SecureXdsRegistryService']");
            // Added only when missing. An existing element with the correct name is kept as it is,
            // even if its behavior or endpoint differ from the values below.
            if (secureXdsRegistryService == null)
            {
                // The secure variant uses XdrHttpBehavior and the secure binding configuration and
                // has no mex endpoint, unlike the plain variant below.
                secureXdsRegistryService =
                    new XElement("service",
                        new XAttribute("behaviorConfiguration", "XdrHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.XdsRegistry.SecureXdsRegistryService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", "XdsRegistrySecureBindingConfiguration"),
                            new XAttribute("contract", "GalraNo.Hie.ExternalServiceTypes.DocumentRegistry_PortType")));

                servicesElement.Add(secureXdsRegistryService);
            }

            // XdsRegistryService
            xdsRegistryService = servicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegistry.XdsRegistryService']");
            if (xdsRegistryService == null)
            {
                // The plain variant uses the default behavior and client binding configuration,
                // pins the endpoint identity to DNS name localhost, and exposes a second endpoint
                // at relative address 'mex' for metadata exchange.
                xdsRegistryService =
                    new XElement("service",
                        new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.XdsRegistry.XdsRegistryService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
                            new XAttribute("contract", "GalraNo.Hie.ExternalServiceTypes.DocumentRegistry_PortType"),
                            new XElement("identity",
                                new XElement("dns",
                                    new XAttribute("value", "localhost")))
                            ),
                        new XElement("endpoint",
                            new XAttribute("address", "mex"),
                            new XAttribute("binding", "mexHttpBinding"),
                            new XAttribute("contract", "IMetadataExchange")));

                servicesElement.Add(xdsRegistryService);
            }

            // OK is reported whether or not anything was removed or added, so a rerun on an
            // already corrected file still reports success.
            return new UpgradeActivity(ActivityIndicator.OK, 1.22, "Corrected XdsRegistry Service")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }
    }
}
