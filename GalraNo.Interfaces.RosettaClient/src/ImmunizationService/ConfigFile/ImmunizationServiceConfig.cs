using System;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.RosettaClient.ImmunizationService.ConfigFile
{
    /// <summary>The immunization service entry of the console: the address of its admin site.</summary>
    [XmlRoot("immunizationServiceConfig")]
    public class ImmunizationServiceConfig
    {
        [XmlElement("configURL")]
        public String ConfigURL { get; set; } = string.Empty;
    }
}
