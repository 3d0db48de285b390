using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.DTL.CDA.Qrda
{
    /// <summary>
    /// The quality measures list (the Rosetta DTL's embedded MeasuersWithDataElements.xml, read with GalraNoXmlSerializer):
    /// each measure's id and its MAT (CMS) number.
    /// </summary>
    [XmlRoot("Measures")]
    public class Measures
    {
        [XmlElement("Measure")]
        public List<Measure> Measure { get; set; } = new List<Measure>();
    }

    public class Measure
    {
        [XmlAttribute("id")]
        public string Id { get; set; }

        [XmlAttribute("matId")]
        public string MatId { get; set; }
    }
}
