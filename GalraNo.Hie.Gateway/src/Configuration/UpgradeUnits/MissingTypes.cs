using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits
{
    /// <summary>
    /// The web.config edits the gateway's upgrade units make: a config section's handler type, a
    /// WCF client endpoint's contract, a WCF service's name and contract. Each returns its
    /// activity (Ok, or Error with what was not found) for the upgrade log.
    /// </summary>
    public class WebConfigHelper
    {
        private readonly double version;

        public WebConfigHelper(double version)
        {
            this.version = version;
        }

        public GalraNo.Hie.Configuration.UpgradeActivity UpdateTypeOfSection(System.Xml.Linq.XDocument document, string sectionName, string type)
        {
            var section = System.Linq.Enumerable.FirstOrDefault(System.Linq.Enumerable.Where(document.Descendants("section"),
                s => (string)s.Attribute("name") == sectionName && s.Parent != null && (s.Parent.Name == "configSections" || s.Parent.Name == "sectionGroup")));
            if (section == null)
                return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Error, "Config section '" + sectionName + "' was not found.");
            section.SetAttributeValue("type", type);
            return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Ok, "Config section '" + sectionName + "' now has type '" + type + "'.");
        }

        public GalraNo.Hie.Configuration.UpgradeActivity UpdateWcfClientEndpoint(System.Xml.Linq.XDocument config, string oldContract, string newContract)
        {
            var endpoints = System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(config.Descendants("endpoint"),
                e => (string)e.Attribute("contract") == oldContract && e.Parent != null && e.Parent.Name == "client"));
            if (endpoints.Count == 0)
                return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Warning, "No client endpoint with contract '" + oldContract + "'.");
            endpoints.ForEach(e => e.SetAttributeValue("contract", newContract));
            return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Ok, "Client endpoint contract '" + oldContract + "' changed to '" + newContract + "'.");
        }

        public GalraNo.Hie.Configuration.UpgradeActivity UpdateWcfServerEndpoint(System.Xml.Linq.XDocument config, string oldServiceName,
            string newServiceName, string contract)
        {
            var service = System.Linq.Enumerable.FirstOrDefault(System.Linq.Enumerable.Where(config.Descendants("service"),
                s => (string)s.Attribute("name") == oldServiceName && s.Parent != null && s.Parent.Name == "services"));
            if (service == null)
                return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Warning, "No service named '" + oldServiceName + "'.");
            service.SetAttributeValue("name", newServiceName);
            foreach (var endpoint in service.Elements("endpoint"))
            {
                // The metadata exchange endpoint keeps its own contract.
                if ((string)endpoint.Attribute("contract") != "IMetadataExchange")
                    endpoint.SetAttributeValue("contract", contract);
            }
            return Activity(GalraNo.Hie.Configuration.ActivityIndicator.Ok, "Service '" + oldServiceName + "' is now '" + newServiceName + "' with contract '" + contract + "'.");
        }

        private GalraNo.Hie.Configuration.UpgradeActivity Activity(GalraNo.Hie.Configuration.ActivityIndicator indicator, string description)
        {
            return new GalraNo.Hie.Configuration.UpgradeActivity(indicator, description, version);
        }
    }

}
