/*
 * Adds an XdsRegistry endpoint setup to the gateway's system.serviceModel XML, following the same
 * pattern as the PixManager unit. It adds a transport-secured, certificate-authenticated
 * wsHttpBinding configuration and two services implementing DocumentRegistry_PortType. One service
 * is secure and bound to the new configuration. The other is plain and has a metadata exchange
 * endpoint. Each element is added only when no element with that name exists, so the unit can be
 * run again without creating duplicates.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration.ExtensibilityPoints;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{

    /// <summary>
    /// Moves the 5.8.0 schema from 1.21 to 1.22, while the activities this unit builds report 1.21.
    /// </summary>
    [Upgrade("5.8.0", 1.21, "5.8.0", 1.22, "A9622539-3157-46F7-AB23-49C5DE6745A7"
          , Description = "Adding XdsRegistry Service")]
    public class UpgradeUnit043 : BaseUpgradeUnit
    {
        /// <summary>
        /// Returns a one-item list holding the activity produced from the gateway configuration
        /// document.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            DateTime started = DateTime.Now;
            var gatewayConfigDoc = GetConfig(configDocuments, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.GatewayConfiguration);
            var retVal = AddRegistryChannel(started, gatewayConfigDoc.Document).AsList();
            return retVal;
        }

        private UpgradeActivity AddRegistryChannel(DateTime started, XDocument configDocument)
        {
            var wsHttpBindingElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/bindings/wsHttpBinding");

            // Returns an Error before any change when the bindings section is missing.
            if (wsHttpBindingElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 1.21
                    , "Can not locate /configuration/system.serviceModel/bindings/wsHttpBinding in the configuration file") { DateStarted = started, DateEnded = DateTime.Now };
            }

            //Add XdsRegistrySecure binding if it does not exists.
            if (wsHttpBindingElement.XPathSelectElement("binding[@name='XdsRegistrySecureBindingConfiguration']") == null)
            {
                // Uses the same values as the PixManager binding: Int32.MaxValue reader quotas, a
                // 10000000-byte message limit, and Transport mode with a Certificate client
                // credential.
                var secureListenerBinding = new XElement("binding",
                                                            new XAttribute("name", "XdsRegistrySecureBindingConfiguration"),
                                                            new XAttribute("textEncoding", "utf-8"),
                                                            new XAttribute("maxReceivedMessageSize", "10000000"),
                                                            new XElement("readerQuotas",
                                                                new XAttribute("maxStringContentLength", Int32.MaxValue),
                                                                new XAttribute("maxNameTableCharCount", Int32.MaxValue),
                                                                new XAttribute("maxBytesPerRead", Int32.MaxValue),
                                                                new XAttribute("maxArrayLength", Int32.MaxValue)
                                                                ),
                                                            new XElement("security",
                                                                new XAttribute("mode", "Transport"),
                                                                new XElement("transport",
                                                                    new XAttribute("clientCredentialType", "Certificate")
                                                                    )
                                                                )
                                                            );

                wsHttpBindingElement.Add(secureListenerBinding);
            }

            // Add two new XdsRegistry services
            var serviceModelServicesElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/services");
            // A failure here leaves the binding added above in the document.
            if (serviceModelServicesElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 1.21, "Can not locate /configuration/system.serviceModel/services in the configuration file") { DateStarted = started, DateEnded = DateTime.Now };
            }

            // The service name is checked using exactly the same spelling as the element created
            // below, so a second run finds it and skips the addition.
            if (serviceModelServicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegidtry.SecureXdsRegistryService']") == null)
            {
                var secureXdsRegistryElement = new XElement("service", new XAttribute("behaviorConfiguration", "XdrHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.XdsRegidtry.SecureXdsRegistryService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", "XdsRegistrySecureBindingConfiguration"),
                            new XAttribute("contract", "GalraNo.Hie.ExternalServiceTypes.DocumentRegistry_PortType")
                            )
                        );

                serviceModelServicesElement.Add(secureXdsRegistryElement);
            }

            if (serviceModelServicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.XdsRegidtry.XdsRegistryService']") == null)
            {
                // Depends on DefaultHttpBehavior and DefaultClientServicesBindingConfiguration
                // already existing elsewhere in the configuration. It adds a "mex" endpoint beside
                // the main one.
                var xcpdElement = new XElement("service", new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.XdsRegidtry.XdsRegistryService"),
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
                           new XAttribute("contract", "IMetadataExchange"))
                        );

                serviceModelServicesElement.Add(xcpdElement);
            }
            // Success is reported even when both services and the binding already existed and
            // nothing was added.
            return new UpgradeActivity(ActivityIndicator.Success, 1.21, "Added XdsRegistry Service")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }
    }
}
