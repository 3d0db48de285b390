/*
 * Configures the XDR WCF service in five steps: it adds a service behavior named XdrHttpBehavior,
 * adds a wsHttpBinding configuration named XdrSecureBindingConfiguration, updates the XdrService
 * endpoint contract, points the service at XdrHttpBehavior and removes its mex endpoint.
 * ExecuteInternal stores the document in the config field before calling the private steps, which
 * all read and edit that field. The steps run in this fixed order, each adds one activity to the
 * log, and progress rises by 20 after each step.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    [UpgradeAttribute("5.6.5", .84, "5.6.5", .85, Description = "XDR service and endpoint configurations.")]
    public class UpgradeUnit008 : BaseUpgradeUnit
    {
        /// <summary>
        /// Set at the start of ExecuteInternal and read by every step method, so no step may run
        /// before it is assigned.
        /// </summary>
        private XDocument config;

        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var upgradeConfig = GetConfig(documents);
            config = upgradeConfig.Document;

            var upgradeLog = new List<UpgradeActivity>()
            {
                AddXdrServiceBehavior()
            };
            progressReporter.ReportProgress(20);

            upgradeLog.Add(AddSecureXdrBindingConfiguration());
            progressReporter.ReportProgress(40);

            upgradeLog.Add(FixXdrServiceContract());
            progressReporter.ReportProgress(60);

            upgradeLog.Add(ChangeXdrServiceBehavior());
            progressReporter.ReportProgress(80);

            upgradeLog.Add(RemoveXdrMexEndpoint());
            progressReporter.ReportProgress(100);

            return upgradeLog;
        }

        /// <summary>
        /// Appends a behavior whose serviceDebug keeps exception details out of faults. The name
        /// XdrHttpBehavior is the one ChangeXdrServiceBehavior later assigns to the service.
        /// </summary>
        private UpgradeActivity AddXdrServiceBehavior()
        {
            var start = DateTime.Now;
            var serviceBehaviors =
                config.XPathSelectElement("/configuration/system.serviceModel/behaviors/serviceBehaviors");

            if (serviceBehaviors == null)
                return UpgradeActivity(ActivityIndicator.Failure, "A serviceBehavior section in the configuration does not exist.", start);

            serviceBehaviors.Add(
                new XElement("behavior",
                    new XAttribute("name","XdrHttpBehavior"),
                    new XElement("serviceDebug",
                        new XAttribute("includeExceptionDetailInFaults", "false"))));

            return UpgradeActivity(ActivityIndicator.Success, "Added new service behavior for XDR.", start);
        }

        /// <summary>
        /// Only the first wsHttpBinding element found is extended, and a missing one yields a
        /// Failure without changes.
        /// </summary>
        private UpgradeActivity AddSecureXdrBindingConfiguration()
        {
            var start = DateTime.Now;
            var wsHttpBinding =
                config.XPathSelectElement("/configuration/system.serviceModel/bindings/wsHttpBinding");

            if (wsHttpBinding == null)
                return UpgradeActivity(ActivityIndicator.Failure, "A wsHttpBinding section in the configuration does not exist.", start);

            // maxReceivedMessageSize allows about 10 MB per message, and the reader quotas use
            // Int32.MaxValue. Transport security with a Certificate credential means HTTPS with a
            // client certificate.
            wsHttpBinding.Add(
                new XElement("binding",
                    new XAttribute("name", "XdrSecureBindingConfiguration"),
                    new XAttribute("maxReceivedMessageSize", "10000000"),
                    new XAttribute("messageEncoding", "Mtom"),
                    new XAttribute("textEncoding", "utf-8"),
                    new XElement("readerQuotas",
                        new XAttribute("maxStringContentLength", "2147483647"),
                        new XAttribute("maxNameTableCharCount", "2147483647")),
                    new XElement("security",
                        new XAttribute("mode", "Transport"),
                        new XElement("transport",
                            new XAttribute("clientCredentialType", "Certificate")))));

            return UpgradeActivity(ActivityIndicator.Success, "Added secure binding for XDR.", start);
        }

        /// <summary>
        /// Passes webConfigHelper the service name, the same name again and the
        /// DocumentRepository_PortType contract. The returned activity is logged as is, so its
        /// version and timestamps are whatever that helper sets.
        /// </summary>
        private UpgradeActivity FixXdrServiceContract()
        {
            return webConfigHelper.UpdateWcfServerEndpoint(config, "GalraNo.Hie.Gateway.XdrServices.XdrService",
                                                           "GalraNo.Hie.Gateway.XdrServices.XdrService",
                                                           "GalraNo.Hie.ExternalServiceTypes.DocumentRepository_PortType");
        }

        private UpgradeActivity ChangeXdrServiceBehavior()
        {
            var start = DateTime.Now;
            // SingleOrDefault returns null when no service has this name and throws
            // InvalidOperationException when more than one does; that exception is not caught
            // here.
            var xdrService =
                config.XPathSelectElements("/configuration/system.serviceModel/services/service")
                      .Where(service => service.AttributeValueOrEmpty("name") == "GalraNo.Hie.Gateway.XdrServices.XdrService")
                      .SingleOrDefault();

            if (xdrService == null)
                return UpgradeActivity(ActivityIndicator.Failure, "XDR service was not found in configuration.", start);

            // An existing behaviorConfiguration is overwritten and a missing one is added, so
            // either way the service ends up naming XdrHttpBehavior.
            XAttribute behaviorConfigurationAttribute = xdrService.Attribute("behaviorConfiguration");
            if (behaviorConfigurationAttribute == null)
            {
                xdrService.Add(new XAttribute("behaviorConfiguration", "XdrHttpBehavior"));
            }
            else
            {
                behaviorConfigurationAttribute.SetValue("XdrHttpBehavior");
            }

            return UpgradeActivity(ActivityIndicator.Success, "Changed XDR service behavior to 'XdrHttpBehavior'.", start);
        }

        private UpgradeActivity RemoveXdrMexEndpoint()
        {
            var start = DateTime.Now;
            // Pairs each endpoint of the XdrService service with its service, keeps those whose
            // address is mex and returns that endpoint element, so the variable holds an endpoint
            // despite its name. Two mex endpoints make SingleOrDefault throw.
            var xdrService =
                config.XPathSelectElements("/configuration/system.serviceModel/services/service")
                      .Where(service => service.AttributeValueOrEmpty("name") == "GalraNo.Hie.Gateway.XdrServices.XdrService")
                      .SelectMany(service => service.Elements("endpoint"), (service, endpoint) => new { service, endpoint })
                      .Where(a => a.endpoint.AttributeValueOrEmpty("address") == "mex")
                      .Select(a => a.endpoint)
                      .SingleOrDefault();

            // Absence logs a Warning and leaves the document as it is.
            if (xdrService == null)
                return UpgradeActivity(ActivityIndicator.Warning, "Couldn't find MEX endpoint for XDR service, skipping removal.", start);

            xdrService.Remove();
            return UpgradeActivity(ActivityIndicator.Success, "Removed MEX endpoint from XDR service.", start);
        }

        /// <summary>
        /// Builds every activity for this unit except the contract step's, stamping version 0.85,
        /// the given start and the current time as the end. The error parameter carries success
        /// messages too.
        /// </summary>
        private UpgradeActivity UpgradeActivity(ActivityIndicator indicator, string error, DateTime start)
        {
            return new UpgradeActivity(indicator, 0.85, error) { DateStarted = start, DateEnded = DateTime.Now };
        }
    }
}
