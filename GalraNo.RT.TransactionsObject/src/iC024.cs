using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Related Causes Information (used by DMG segment)
    /// </summary>
    public interface iC024
    {
        /// <summary>
        /// Related Causes Code
        /// </summary>
        [XmlElement]
        string RelatedCausesCode1 { get; set; }
        /// <summary>
        /// Related Causes Code
        /// </summary>
        [XmlElement]
        string RelatedCausesCode2 { get; set; }
        /// <summary>
        /// Related Causes Code
        /// </summary>
        [XmlElement]
        string RelatedCausesCode3 { get; set; }
        /// <summary>
        /// State or Province Code
        /// </summary>
        [XmlElement]
        string StateOrProvinceCode { get; set; }
        /// <summary>
        /// Country Code
        /// </summary>
        [XmlElement]
        string CountryCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
