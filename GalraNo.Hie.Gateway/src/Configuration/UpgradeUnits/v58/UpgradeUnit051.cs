/*
 * Adds a certificate-secured path for the sequence acknowledgement service to the gateway
 * configuration. It adds a service behavior that publishes metadata over HTTPS only, and a
 * wsHttpBinding configuration using Transport security with client certificates. It also adds two
 * service entries for the acknowledgement contract: one on the default behavior and binding, one
 * on the new secure ones. ExecuteInternal runs these three steps in that order and returns one
 * activity per step, each timed by its own local start time. Every helper appends its element
 * without looking for an existing entry of the same name.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Only the numeric version moves, from 1.29 to 1.30, while the version string stays 5.8.2.
    /// </summary>
    [UpgradeAttribute("5.8.2", 1.29,
	    "5.8.2", 1.30,
        "55A6CBA3-7BD7-479F-9A72-C37F4C0A5278",
	    Description = "Adding Sequence Acknowledgment receiving service")]
    public class UpgradeUnit051 : BaseUpgradeUnit
    {
	    public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
	    {
			var gwConfig = GetConfig(configDocuments, VersionedDocumentType.GatewayConfiguration);
		    // The behavior and binding are added before the services, because the secure service
		    // refers to SecureHttpBehavior and SecureClientServicesBindingConfiguration by name.
		    // The first two helpers return an Error activity instead of throwing, so later steps
		    // still run after them.
		    var upgradeActivities = new List<UpgradeActivity>() { AddSecureHttpBehavior(gwConfig.Document) };
		    progressReporter.ReportProgress(25);

		    upgradeActivities.Add(AddSecureClientServicesBindingConfiguration(gwConfig.Document));
			progressReporter.ReportProgress(20);

		    upgradeActivities.Add(AddEndpointService(gwConfig.Document));
		    progressReporter.ReportProgress(50);
		    return upgradeActivities;
	    }

		private UpgradeActivity AddSecureClientServicesBindingConfiguration(XDocument configDocument)
		{
			var started = DateTime.Now;
			// Only the wsHttpBinding container is required. When it is absent, an Error activity
			// is returned and nothing is added; this overload omits the "5.8.2" version string.
			var bindingsElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/bindings/wsHttpBinding");
			if (bindingsElement == default(XElement))
			{
				return new UpgradeActivity(ActivityIndicator.Error, 1.30,
						 "Can not locate/configuration/system.serviceModel/bindings/wsHttpBinding in the configuration file")
				{ DateStarted = started, DateEnded = DateTime.Now };
			}
			// add a new binding to the wsHttpBinding node
			bindingsElement.Add(new XElement("binding",
				new XAttribute("name", "SecureClientServicesBindingConfiguration"),
				new XAttribute("textEncoding", "utf-8"),
				new XAttribute("closeTimeout", "00:01:00"),
				new XAttribute("openTimeout", "00:01:00"),
				new XAttribute("receiveTimeout", "00:10:00"),
				new XAttribute("sendTimeout", "00:10:00"),
				new XAttribute("maxReceivedMessageSize", "10000000"),
				new XElement("readerQuotas",
					new XAttribute("maxStringContentLength", "2147483647"),
					new XAttribute("maxNameTableCharCount", "2147483647"),
					new XAttribute("maxBytesPerRead", "2147483647"),
					new XAttribute("maxArrayLength", "2147483647")
				),
				new XElement("security",
					new XAttribute("mode", "Transport"),
					new XElement("transport",
						new XAttribute("clientCredentialType", "Certificate")
					)
				)
			));

			return new UpgradeActivity(ActivityIndicator.Success, 1.30,
						"Added Secure Client Services Binding Configuration")
			{ DateStarted = started, DateEnded = DateTime.Now };

		}

	    private UpgradeActivity AddSecureHttpBehavior(XDocument configDocument)
	    {
			var started = DateTime.Now;
		    var behaviorsElement =
			    configDocument.XPathSelectElement(
				    "/configuration/system.serviceModel/behaviors/serviceBehaviors");
		    // As with the binding, a missing serviceBehaviors container gives an Error activity
		    // and leaves the document untouched.
		    if (behaviorsElement == default (XElement))
		    {
			    return new UpgradeActivity(ActivityIndicator.Error, 1.30,
						 "Can not locate /configuration/system.serviceModel/behaviors/serviceBehaviors in the configuration file")
			    { DateStarted = started, DateEnded = DateTime.Now };
		    }

			// add a new behavior to the services behaviors node
		    behaviorsElement.Add(new XElement("behavior",
			    new XAttribute("name", "SecureHttpBehavior"),
			    new XElement("serviceMetadata",
				    new XAttribute("httpGetEnabled", "false"),
				    new XAttribute("httpsGetEnabled", "true")
			    )
			));

		    return new UpgradeActivity(ActivityIndicator.Success, 1.30,
					 "Added SecureHttpBehavior to behaviors collection")
		    { DateStarted = started, DateEnded = DateTime.Now };
	    }

	    private UpgradeActivity AddEndpointService(XDocument configDocument)
	    {
			var started = DateTime.Now;
		    // Unlike the other two helpers, this one has no branch for a missing element. A
		    // missing services element surfaces as an exception from the Add call, out of
		    // ExecuteInternal.
		    var servicesElement = configDocument.XPathSelectElement("/configuration/system.serviceModel/services");

		    servicesElement.Add(new XElement("service",
			    new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
			    new XAttribute("name", "GalraNo.Hie.Gateway.Mdn.SequenceAcknowledgementService"),
			    new XElement("endpoint",
				    new XAttribute("address", ""),
				    new XAttribute("binding", "wsHttpBinding"),
				    new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
				    new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MdnServices.ISequenceAcknowledgementService"),
				    new XElement("identity", new XElement("dns", new XAttribute("value", "localhost")))
			    )
			));

		    // Both services expose the same contract. They differ only in service name, behavior
		    // and binding configuration, with this one using the secure pair added earlier.
		    servicesElement.Add(new XElement("service",
			    new XAttribute("behaviorConfiguration", "SecureHttpBehavior"),
			    new XAttribute("name", "GalraNo.Hie.Gateway.Mdn.SecureSequenceAcknowledgementService"),
			    new XElement("endpoint",
				    new XAttribute("address", ""),
				    new XAttribute("binding", "wsHttpBinding"),
				    new XAttribute("bindingConfiguration", "SecureClientServicesBindingConfiguration"),
				    new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MdnServices.ISequenceAcknowledgementService"),
				    new XElement("identity", new XElement("dns", new XAttribute("value", "localhost")))
			    )
			));

		    return new UpgradeActivity(ActivityIndicator.Success, 1.30,
				"Added Sequence Acknowledgement Service Endpoint")
		    { DateStarted = started, DateEnded = DateTime.Now };
	    }
}
}
