/*
 * Adds a webHttpBinding endpoint at address Info to the HieGatewayDiscoveryService WCF service. It
 * also adds an endpoint behavior named restBehavior that enables webHttp, which the new endpoint
 * refers to through behaviorConfiguration. Both steps run in order against the same XDocument and
 * each returns its own activity versioned 0.82. A failure in the first step does not stop the
 * second, and progress is reported as 50 after each step.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    [UpgradeAttribute("5.6.5", .81, "5.6.5", .82, Description = "Added Restfull service to see HieGateway config version")]
    public class UpgradeUnit005 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents);
            var upgradeLog = new List<UpgradeActivity>
            {
                AddRestEndpointForDiscoveryService(config.Document)
            };
            progressReporter.ReportProgress(50);
            upgradeLog.Add(AddRestEndpointBehavior(config.Document));
            progressReporter.ReportProgress(50);
            return upgradeLog;
        }

        /// <summary>
        /// Looks up the service element by its name attribute. XPathSelectElement yields the first
        /// match or null, and null ends the step with a Failure and no change to the document.
        /// </summary>
        private static UpgradeActivity AddRestEndpointForDiscoveryService(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            var serviceNode =
                configDocument.XPathSelectElement(@"/configuration/system.serviceModel/services/service[@name=""GalraNo.Hie.Gateway.HieGatewayDiscoveryService""]");

            if (serviceNode == null)
            {
                return
                    new UpgradeActivity(ActivityIndicator.Failure, 0.82,
                        @"Can not locate /configuration/system.serviceModel/services/service[@name=""GalraNo.Hie.Gateway.HieGatewayDiscoveryService""] in the configuration file")

                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // Appends a new endpoint child next to the service's existing endpoints. Its
            // behaviorConfiguration value must match the name of the endpoint behavior added by
            // AddRestEndpointBehavior, since WCF resolves behaviorConfiguration by name.
            serviceNode.Add(new XElement("endpoint",
                new XAttribute("address", "Info"),
                new XAttribute("binding", "webHttpBinding"),
                new XAttribute("behaviorConfiguration", "restBehavior"),
                new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts.IHieGatewayDiscoveryService")
            ));
            return new UpgradeActivity(ActivityIndicator.Success, 0.82,
                "Added Info Endpoint to HieGatewayDiscoveryService")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// Works on the behaviors element under system.serviceModel, which the variable named
        /// bindings holds. If that element is missing the step returns a Failure and leaves the
        /// document unchanged.
        /// </summary>
        private static UpgradeActivity AddRestEndpointBehavior(XDocument configDocument)
        {
            var startdate = DateTime.Now;
            var bindings =
                configDocument.XPathSelectElement(@"/configuration/system.serviceModel/behaviors");

            if (bindings == null)
            {
                return
                    new UpgradeActivity(ActivityIndicator.Failure, 0.82,
                        @"Can not locate /configuration/system.serviceModel/behaviors in the configuration file")

                    { DateStarted = startdate, DateEnded = DateTime.Now };
            }

            // The behavior goes into the existing endpointBehaviors element, which is created
            // under behaviors only when none exists.
            var endpointBehaviors = bindings.Element("endpointBehaviors");
            if (endpointBehaviors == null)
            {
                endpointBehaviors = new XElement("endpointBehaviors");
                bindings.Add(endpointBehaviors);
            }
            // The empty webHttp element turns on the WCF web programming model for any endpoint
            // whose behaviorConfiguration is restBehavior.
            endpointBehaviors.Add(
                new XElement("behavior",
                    new XAttribute("name", "restBehavior"),
                    new XElement("webHttp")
                )
            );
            return new UpgradeActivity(ActivityIndicator.Success, 0.82,
                "Added restBehavior to behaviors collection")
            {
                DateStarted = startdate,
                DateEnded = DateTime.Now
            };
        }
    }
}
