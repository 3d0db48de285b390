/*
 * Adds the PatientService WCF service and a matching client endpoint to the HIEGateway
 * configuration. ExecuteInternal hands the document to AddPatientService, which runs
 * UpdateServiceKey and then UpdateClientEndpointKey. AddPatientService turns the outcome into one
 * Success or Failed activity. Both updates leave an existing element with the same name untouched,
 * so running again adds nothing. The client endpoint address depends on an environment name read
 * from the remoting call context.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Remoting.Messaging;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.2", 1.36, "5.8.3", 1.37, "F9F00F76-0ED6-407B-B02C-A9C23673986E", Description = "Adding Patient Service 5.8.3")]
    public class UpgradeUnit058 : BaseUpgradeUnit
    {
        /// <summary>
        /// Start time for the one activity this run returns.
        /// </summary>
        private DateTime started;
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            started = DateTime.Now;
            var configInfo = GetConfig(configDocuments, VersionedDocumentType.HIEGateway);

            // The single activity from AddPatientService is returned through AsList.
            return AddPatientService(configInfo.Document).AsList();
        }

        UpgradeActivity AddPatientService(XNode config)
        {
            // UpdateServiceKey runs first; if it throws, the client endpoint is not attempted and
            // the activity is Failed.
            try
            {
                UpdateServiceKey(config);
                UpdateClientEndpointKey(config);
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Failed, 1.37, "5.8.3",
                    string.Format("Unable to complete \'Adding Patient Service\' to the HIEGateway Web.config 5.8.2.\r\nError : {0}", ex))
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }
            // Success is reported even when UpdateClientEndpointKey returned early without adding
            // an endpoint.
            return new UpgradeActivity(ActivityIndicator.Success, 1.37, "5.8.3",
                    "Successfully completed \'Adding Patient Service\' to the HIEGateway Web.config 5.8.2.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        private void UpdateServiceKey(XNode config)
        {
            var serviceElement = config.XPathSelectElement("/configuration/system.serviceModel/services");
            if (serviceElement == null)
            {
                // A missing services element is treated as an error, and this message ends up in
                // the Failed activity.
                throw new Exception("Unable to complete 'Adding Patient Service' to the HIEGateway Web.config\r\nCan not locate /configuration/system.serviceModel/services in the configuration file");
            }

            var patientServiceElement = serviceElement.XPathSelectElement("service[@name='GalraNo.Hie.Gateway.PatientServices.PatientService']");
            if (patientServiceElement == null)
            {
                // The new service has two endpoints. One uses wsHttpBinding at the service's own
                // address (an empty address) with a localhost dns identity. The other is a mex
                // endpoint on mexHttpBinding for metadata.
                var newService = new XElement("service", new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"), new XAttribute("name", "GalraNo.Hie.Gateway.PatientServices.PatientService"),
                    new XElement("endpoint", new XAttribute("address", ""), new XAttribute("binding", "wsHttpBinding"), new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"), new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts.IPatientService"),
                    new XElement("identity", new XElement("dns", new XAttribute("value", "localhost")))), new XElement("endpoint", new XAttribute("address", "mex"), new XAttribute("binding", "mexHttpBinding"), new XAttribute("contract", "IMetadataExchange")));
                serviceElement.Add(newService);
            }
        }

        private void UpdateClientEndpointKey(XNode config)
        {
            var clientElement = config.XPathSelectElement("/configuration/system.serviceModel/client");
            if (clientElement == null)
            {
                // A missing client element is created under system.serviceModel; when
                // system.serviceModel is missing too, nothing is added.
                var serviceModel = config.XPathSelectElement("/configuration/system.serviceModel");
                if (serviceModel == null) return;

                clientElement = new XElement("client");
                serviceModel.Add(clientElement);
            }

            var patientServiceEndpointElement = clientElement.XPathSelectElement("endpoint[@name='PatientService']");
            if (patientServiceEndpointElement != null) return;

            // Without an environment value in the call context the endpoint is skipped, because
            // its address needs the profile name.
            var environmentArgument = CallContext.GetData("environmentArgument");
            if (environmentArgument == null) return;

            var environmentProfileName = environmentArgument.ToString();
            var patientServiceAddress = string.Format("http://{0}/{1}.HIEGateway/PatientServices/PatientService.svc", UpgradeUnit046.GetLocalhostFQDN(), environmentProfileName);
            var newEndpoint = new XElement("endpoint", new XAttribute("name", "PatientService"), new XAttribute("binding", "wsHttpBinding"), new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"), new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts.IPatientService"), new XAttribute("address", patientServiceAddress));
            clientElement.Add(newEndpoint);
        }
    }
}
