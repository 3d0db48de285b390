/*
 * Exposes an audit configuration element read through System.Configuration: a nested Transport
 * element plus the required processName and enabled attributes, with each property reading and
 * writing the base indexer under its own attribute name.
 */
using System.Configuration;

using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Configuration.ConfigSections.Server;

namespace GalraNo.Hie.Xds.Core.Configuration {
    public class AuditConfig : ConfigurationElement {
        [ConfigurationProperty("Transport")]
        [ConfigValue("Audit Transport", "Information about how operations will be audited")]
        public TransportElement Transport {
            get { return (TransportElement) base["Transport"]; }
            set { base["Transport"] = value; }
        }

        [ConfigurationProperty("processName", IsRequired = true)]
        [ConfigValue("ProcessName", "Name of the process that will be audited")]
        public string ProcessName {
            // processName is marked required, so a configuration file that omits it fails while
            // the section loads, before this ToString call is reached.
            get { return base["processName"].ToString(); }
            set { base["processName"] = value; }
        }
        
        [ConfigurationProperty("enabled", IsRequired = true)]
        [ConfigValue("Enabled", "Turn audit on/off")]
        public bool Enabled {
            get { return (bool) base["enabled"]; }
            set { base["enabled"] = value; }
        }
    }
}
