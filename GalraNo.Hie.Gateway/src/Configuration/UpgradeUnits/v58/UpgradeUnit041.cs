/*
 * Adds a PixManager endpoint setup to the gateway's system.serviceModel XML. It puts a
 * transport-secured wsHttpBinding configuration that uses client certificates under the bindings
 * section. It then adds two services implementing IPdqSupplierService: a secure one bound to that
 * new configuration, and a plain one with a metadata exchange endpoint. Every addition is skipped
 * when an element with the same name already exists, so running the unit again adds nothing twice.
 * Only the in-memory document is changed.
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
    /// Moves the 5.8.0 schema from 1.19 to 1.20.
    /// </summary>
    [Upgrade("5.8.0", 1.19, "5.8.0", 1.20, "50646795-61A8-4E61-A29E-92371ED6ED51"
          , Description = "Adding PixManager Service")]
    public class UpgradeUnit041 : BaseUpgradeUnit
    {
        /// <summary>
        /// Works on the gateway configuration document's XML and returns a one-item list with that
        /// single activity.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            DateTime started = DateTime.Now;
            var gatewayConfigDoc = GetConfig(configDocuments, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.GatewayConfiguration);
            var retVal = AddPixManagerChannel(started, gatewayConfigDoc.Document).AsList();
            return retVal;
        }

        private static UpgradeActivity AddPixManagerChannel(DateTime started, XDocument configDocument)
        {

            var wsHttpBindingElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/bindings/wsHttpBinding");

            // Exits before any change if the bindings section is missing, leaving the document
            // untouched.
            if (wsHttpBindingElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.Error,1.20
                    ,"Can not locate /configuration/system.serviceModel/bindings/wsHttpBinding in the configuration file") { DateStarted=started, DateEnded=DateTime.Now};
            }
            

            //Add PixManager binding if it does not exists.
            if (wsHttpBindingElement.XPathSelectElement("binding[@name='PixManagerSecureBindingConfiguration']") == null)
            {
            // All four reader quotas are set to Int32.MaxValue, and the message size limit is
            // 10000000 bytes. Transport security with a certificate client credential is required
            // on every call through this binding.
            var secureListenerBinding = new XElement("binding",
                                                        new XAttribute("name", "PixManagerSecureBindingConfiguration"),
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

            // Add two new PixManager services
            var serviceModelServicesElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/services");
            // If this check fails, the binding added above stays in the document, even though an
            // Error is reported.
            if (serviceModelServicesElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 1.20, "Can not locate /configuration/system.serviceModel/services in the configuration file") { DateStarted = started, DateEnded = DateTime.Now };
            }

            // The existence check uses the same name string as the element created below, so the
            // check matches the service once it has been added.
            if (serviceModelServicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.PixManagerServices.SecurePixManagerService']") == null)
            {
                // Uses the XdrHttpBehavior behavior and the binding configuration added above,
                // with an empty relative address.
                var pixManagerSecureElement = new XElement("service", new XAttribute("behaviorConfiguration", "XdrHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.PixManagerServices.SecurePixManagerService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", "PixManagerSecureBindingConfiguration"),
                            new XAttribute("contract", "GalraNo.Hie.ExternalServiceTypes.IPdqSupplierService")
                            )
                        );

                serviceModelServicesElement.Add(pixManagerSecureElement);
            }

            if (serviceModelServicesElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.PixManagerServices.PixManagerService']") == null)
            {
                // Refers to DefaultClientServicesBindingConfiguration, which this unit does not
                // create. It also adds a second endpoint at the relative address "mex" for
                // metadata exchange.
                var pixManagerElement = new XElement("service", new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
                        new XAttribute("name", "GalraNo.Hie.Gateway.PixManagerServices.PixManagerService"),
                        new XElement("endpoint",
                            new XAttribute("address", ""),
                            new XAttribute("binding", "wsHttpBinding"),
                            new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
                            new XAttribute("contract", "GalraNo.Hie.ExternalServiceTypes.IPdqSupplierService"),
                            new XElement("identity",
                                new XElement("dns",
                                    new XAttribute("value", "localhost")))
                            ),
                       new XElement("endpoint",
                           new XAttribute("address", "mex"),
                           new XAttribute("binding", "mexHttpBinding"),
                           new XAttribute("contract", "IMetadataExchange"))
                        );

                serviceModelServicesElement.Add(pixManagerElement);
            }

            // Success is returned whether or not anything was actually added.
            return new UpgradeActivity(ActivityIndicator.Success, 1.20, "Added PixManager Service")
                      {
                          DateStarted = started,
                          DateEnded = DateTime.Now
                      };


        }

    }
}
