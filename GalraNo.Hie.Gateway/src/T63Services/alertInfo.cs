using System;
using System.Xml.Serialization;

namespace GalraNo.Hie.Gateway.T63Services
{
    /// <summary>
    /// The info block of a CAP 1.1 alert (urn:oasis:names:tc:emergency:cap:1.1), which Generated.cs names and does
    /// not hold: the members the EDXL import reads. Other elements of the block are passed over when it is read.
    /// </summary>
    [XmlType(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [Serializable]
    public class alertInfo
    {
        [XmlElement]
        public string headline { get; set; }

        [XmlElement]
        public string description { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.T63Services
{
    /// <summary>An EDXL content object's XML content (EDXL-DE 1.0 xmlContentType): keyed and embedded XML, here CAP alerts.</summary>
    [System.Xml.Serialization.XmlType(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    public class xmlContentType
    {
        [System.Xml.Serialization.XmlElement("keyXMLContent", Order = 0)]
        public anyXMLType[] keyXMLContent { get; set; }

        [System.Xml.Serialization.XmlElement("embeddedXMLContent", Order = 1)]
        public anyXMLType[] embeddedXMLContent { get; set; }
    }
}
