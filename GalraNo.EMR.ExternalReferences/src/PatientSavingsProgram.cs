/*
 * One savings program returned in an ECouponResponse. PrintableImage bytes travel as base64 text
 * in the XML, and only programs with non-empty images become printable documents.
 */
using System.Xml.Serialization;

namespace GalraNo.EMR.ExternalReferences
{
    [XmlRoot]
    public class PatientSavingsProgram
    {
        [XmlElement]
        public string ProgramId { get; set; }
        [XmlElement]
        public PatientSavingsProgramType ProgramType { get; set; }
        [XmlElement]
        public string ProgramName { get; set; }
        [XmlElement]
        public string ProgramNotes { get; set; }
        [XmlElement]
        public byte[] PrintableImage { get; set; }
        [XmlElement]
        public string ImageFormat { get; set; }
    }
}
