/*
 * Describes a Direct addressing header as an XmlSerializer shape: an addressBlock element holding
 * sender and recipient lists, role and relay attributes, a metadata level and a notification flag.
 * Each public property or field maps to one child element or attribute.
 */
using GalraNo.Hie.Core;
using System.Linq;
using System.Xml.Serialization;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.Security.Cryptography;
using System.Xml;

namespace GalraNo.Hie.Gateway.XdsClientServices {
    [System.Xml.Serialization.XmlRootAttribute(ElementName = "addressBlock", Namespace = "urn:direct:addressing")]
    public class XddAddressBlockHeader {
        #region AddressBlackHeader
        /// <summary>
        /// Each array entry is written as its own from element with no wrapper; a null array writes
        /// none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(ElementName = "from")]
        public string[] From { get; set; }
        /// <summary>
        /// As public fields with initializers, role and relay are written with these defaults
        /// unless changed, qualified by the SOAP 1.2 envelope namespace.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName = "role", Namespace = "http://www.w3.org/2003/05/soap-envelope")]
        public string Role = "urn:direct:addressing:destination";
        /// <summary>
        /// XmlSerializer writes this as the text true or false.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName = "relay", Namespace = "http://www.w3.org/2003/05/soap-envelope")]
        public bool Relay = true;
        [System.Xml.Serialization.XmlElementAttribute(ElementName = "to")]
        public string[] To { get; set; }
        /// <summary>
        /// A null value leaves the element out.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(ElementName = "metadata-level")]
        public string MetadataLevel { get; set; }
        // The sender's request for a final-destination delivery notification (MDN), as the Direct
        // delivery-notification guide names it; no source of this product gives the element.
        [System.Xml.Serialization.XmlElementAttribute(ElementName = "x-direct-final-destination-delivery")]
        public bool Mdn { get; set; }
        #endregion
    }
}
