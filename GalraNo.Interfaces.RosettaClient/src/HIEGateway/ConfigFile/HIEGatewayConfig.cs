/*
 * XML-serializable settings holder whose root element is hieConfig, with a single configURL child;
 * the URL is an empty string until it is loaded or set.
 */
using System;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway.ConfigFile
{
    [XmlRoot("hieConfig")]
    public class HIEGatewayConfig
    {
        private String configURL = @"";

        public HIEGatewayConfig()
        {
        }
        
        [XmlElement("configURL")]
        public String ConfigURL
        {
            get
            {
                return this.configURL;
            }
            set
            {
                this.configURL = value;
            }
        }
    }
}
