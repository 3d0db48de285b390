/*
 * Registers a proxy service in the gateway configuration's WCF system.serviceModel section. It
 * adds a service entry under services with a wsHttpBinding endpoint and a metadata-exchange
 * endpoint, plus a matching named endpoint under client. ExecuteInternal records the start time in
 * a field, which AddMirthProxyService later copies into the single activity it returns. The
 * service step runs first and throws if services is missing. That exception becomes an Error
 * activity, so the client step is not attempted.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
	/// <summary>
	/// Moves the configuration from 5.8.1 / 1.28 to 5.8.2 / 1.29, the starting point of the next
	/// unit in this folder.
	/// </summary>
	[UpgradeAttribute(
		"5.8.1", 1.28,
		"5.8.2", 1.29,
		"030220F5-9E88-4DEB-A972-03691A0A9DBD",
		Description = "Adding MirthProxy Service 5.8.2")]
	public class UpgradeUnit050 : BaseUpgradeUnit
	{
		public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
		{
			// Kept in a field, not a local, so that both result branches in AddMirthProxyService
			// can stamp DateStarted without it being passed along.
			started = DateTime.Now;
			var hieConfig = GetConfig(configDocuments,VersionedDocumentType.GatewayConfiguration);
			return AddMirthProxyService(hieConfig.Document).AsList();
		}


		private UpgradeActivity AddMirthProxyService(XNode config)
		{
			// Both steps share one try, so a throw from either one produces a single Error
			// activity carrying the full exception text instead of escaping ExecuteInternal.
			try
			{
				UpdateServiceKey(config);
				UpdateClientEndpointKey(config);
			}
			catch (Exception ex)
			{
				return new UpgradeActivity(ActivityIndicator.Error, 1.29, "5.8.2",
					string.Format("Unable to complete 'Adding MirthProxy Service' to the HIEGateway Web.config 5.8.2.\r\nError : {0}", ex)) { DateStarted = started, DateEnded = DateTime.Now };
			}
			return new UpgradeActivity(ActivityIndicator.Success, 1.29, "5.8.2",
				"Successfully completed 'Adding MirthProxy Service' to the HIEGateway Web.config 5.8.2.") { DateStarted = started, DateEnded = DateTime.Now };
		}

		private void UpdateServiceKey(XNode config)
		{
			// Add serviceModel section services key
			var serviceModel = config.XPathSelectElement("/configuration/system.serviceModel/services");

			// Throwing here, rather than returning, is what lets the catch in AddMirthProxyService
			// report the failure and skip UpdateClientEndpointKey.
			if (serviceModel == null)
			{
				throw new Exception("Unable to complete 'Adding MirthProxy Service' to the HIEGateway Web.config\r\nCan not locate /configuration/system.serviceModel/services in the configuration file");
			}
			// Looking the service up by its name attribute makes the step repeatable, because a
			// second run finds the entry and adds nothing.
			if (serviceModel.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.MirthServices.MirthProxyService']") == null)
			{
				// The endpoint with an empty address answers at the service's base address, while
				// the "mex" endpoint publishes metadata at a path relative to it.
				serviceModel.Add(new XElement("service",
					new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"),
					new XAttribute("name", "GalraNo.Hie.Gateway.MirthServices.MirthProxyService"),
					new XElement("endpoint",
						new XAttribute("address", ""),
						new XAttribute("binding", "wsHttpBinding"),
						new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
						new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts.IMirthProxyService"),
						new XElement("identity", new XElement("dns", new XAttribute("value", "localhost")))
						),
					new XElement("endpoint",
						new XAttribute("address", "mex"),
						new XAttribute("binding", "mexHttpBinding"),
						new XAttribute("contract", "IMetadataExchange")
						)
					)
				);
			}
		}

		private void UpdateClientEndpointKey(XNode config)
		{
			// Add serviceModel section client endpoint key
			var client = config.XPathSelectElement("/configuration/system.serviceModel/client");

			// A missing client element is created under system.serviceModel. If
			// system.serviceModel itself is missing, the step returns quietly and the activity
			// still reports Success.
			if (client == null)
			{
				var serviceModel = config.XPathSelectElement("/configuration/system.serviceModel");

				if (serviceModel == null)
				{
					return;
				}

				client = new XElement("client");
				serviceModel.Add(client);
			}

			if (client.XPathSelectElement("endpoint[@name='MirthProxyService']") == null)
			{
				// The environment name is read from the logical call context under the key
				// "environmentArgument", which the caller must set beforehand. When it is absent,
				// no endpoint is added and no error is raised.
				var environmentArgument = System.Runtime.Remoting.Messaging.CallContext.GetData("environmentArgument");
				if (environmentArgument == null)
				{
					return;
				}
				var environment = environmentArgument.ToString();
				// The address starts with the host name from UpgradeUnit046.GetLocalhostFQDN. Its
				// first path segment is the environment name followed by ".HIEGateway", and the
				// fixed service path comes after that.
				var address = string.Format("http://{0}/{1}.HIEGateway/MirthServices/MirthProxyService.svc", UpgradeUnit046.GetLocalhostFQDN(), environment);
				client.Add(new XElement("endpoint",
						new XAttribute("name", "MirthProxyService"),
						new XAttribute("binding", "wsHttpBinding"),
						new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
						new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts.IMirthProxyService"),
						new XAttribute("address", address)
					)
				);
			}
		}

		private DateTime started;
	}
}
