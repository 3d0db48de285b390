/*
 * Registers a MirthProxyService in the gateway Web.config, both as a hosted WCF service and as a
 * client endpoint that points back at it. AddMirthProxyService calls UpdateServiceKey and then
 * UpdateClientEndpointKey on the same document, turning any exception into a CRITICAL activity.
 * Both methods add their element only when one with the same name is absent, so reruns change
 * nothing. The client address is built from UpgradeUnit046.GetLocalhostFQDN and the agency name
 * stored in CallContext under 'environmentArgument'.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Remoting.Messaging;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using System.Data.SqlClient;
using System.Transactions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.1", 1.27, "5.8.1", 1.28, "030220F5-9E88-4DEB-A972-03691A0A9DBD", Description = "Adding MirthProxy Service 5.8.1")]
    public class UpgradeUnit049 : BaseUpgradeUnit
    {
        /// <summary>
        /// Set by ExecuteInternal before AddMirthProxyService reads it for the activity timestamps.
        /// </summary>
        private DateTime started;

        /// <summary>
        ///     Executes this instance of the upgrade unit
        /// </summary>
        /// <param name="configDocuments">The configuration documents.</param>
        /// <param name="progressReporter">The progress reporter.</param>
        /// <returns>List{UpgradeActivity}.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            started = DateTime.Now;
            var gatewayWebConfig = GetConfig(configDocuments, VersionedDocumentType.WEB);
            return AddMirthProxyService(gatewayWebConfig.Document).AsList();
        }

        private UpgradeActivity AddMirthProxyService(XNode config)
        {
            try
            {
                // Order matters: if the services section is missing, UpdateServiceKey throws and
                // the client endpoint is not added either.
                UpdateServiceKey(config);
                UpdateClientEndpointKey(config);
            }
            catch (Exception exception)
            {
                return new UpgradeActivity(ActivityIndicator.CRITICAL, 1.28, "5.8.1", string.Format("Unable to complete 'Adding MirthProxy Service' to the HIEGateway Web.config 5.8.1.\r\nError : {0}", exception))
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }
            return new UpgradeActivity(ActivityIndicator.OK, 1.28, "5.8.1", "Successfully completed 'Adding MirthProxy Service' to the HIEGateway Web.config 5.8.1.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        private void UpdateServiceKey(XNode config)
        {
            var servicesElement = config.XPathSelectElement("/configuration/system.serviceModel/services");

            // A missing services section is the only case treated as fatal, and this message ends
            // up in the CRITICAL activity.
            if (servicesElement == null)
            {
                throw new Exception("Unable to complete 'Adding MirthProxy Service' to the HIEGateway Web.config\r\nCan not locate /configuration/system.serviceModel/services in the configuration file");
            }

            var mirthProxyService = servicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.MirthServices.MirthProxyService']");
            // An existing service with this name is left untouched, whatever its settings.
            if (mirthProxyService == null)
            {
                const string bindingConfiguration = "DefaultClientServicesBindingConfiguration";
                // Follows the same layout as the non-secure XdsRegistry service: default behavior
                // and client binding configuration, DNS identity localhost, plus a mex endpoint.
                mirthProxyService =
                    new XElement("service",
                        new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.MirthServices.MirthProxyService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", bindingConfiguration),
                            new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts.IMirthProxyService"),
                            new XElement("identity",
                                new XElement("dns",
                                    new XAttribute("value", "localhost")))
                            ),
                        new XElement("endpoint",
                            new XAttribute("address", "mex"),
                            new XAttribute("binding", "mexHttpBinding"),
                            new XAttribute("contract", "IMetadataExchange")));

                servicesElement.Add(mirthProxyService);
            }
        }

        private void UpdateClientEndpointKey(XNode config)
        {
            var clientElement = config.XPathSelectElement("/configuration/system.serviceModel/client");
            // Unlike the services section, a missing client section is created. Only a missing
            // system.serviceModel makes this step return without a change.
            if (clientElement == null)
            {
                var serviceModelElement = config.XPathSelectElement("/configuration/system.serviceModel");
                if (serviceModelElement == null)
                {
                    return;
                }
                serviceModelElement.Add(new XElement("client"));
                // Re-selects so clientElement points at the element just added.
                clientElement = config.XPathSelectElement("/configuration/system.serviceModel/client");
            }

            var configureMirthProxyEndpoint = clientElement.XPathSelectElement("endpoint[@name='MirthProxyService']");
            // An existing endpoint named MirthProxyService is kept as it is, so its address is
            // never rewritten.
            if (configureMirthProxyEndpoint != null)
            {
                return;
            }

            var agency = CallContext.GetData("environmentArgument");
            // Without an agency name the endpoint is skipped and the unit still reports OK.
            // UpgradeUnit046, by contrast, throws in this case.
            if (agency == null)
            {
                return;
            }
            var agencyName = agency.ToString();
            var hieGatewayDiscoverySvcUrl = string.Format("http://{0}/{1}.HIEGateway/MirthServices/MirthProxyService.svc",
                                                          UpgradeUnit046.GetLocalhostFQDN(), agencyName);
            // The endpoint uses the same binding configuration and contract as the hosted service
            // added by UpdateServiceKey.
            var endpointElement = new XElement("endpoint",
                                               new XAttribute("name", "MirthProxyService"),
                                               new XAttribute("binding", "wsHttpBinding"),
                                               new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
                                               new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts.IMirthProxyService"),
                                               new XAttribute("address", hieGatewayDiscoverySvcUrl)
                );

            clientElement.Add(endpointElement);
        }
    }
}
