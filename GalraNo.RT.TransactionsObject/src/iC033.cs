using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Provider Taxonomy Code (Used by NM1)
    /// </summary>
    public interface iC033
    {
        /// <summary>
        /// Industry Code
        /// </summary>
        [XmlElement]
        string IndustryCode1 { get; set; }
        /// <summary>
        /// Industry Code
        /// </summary>
        [XmlElement]
        string IndustryCode2 { get; set; }
        /// <summary>
        /// Entity Identifier Code
        /// </summary>
        [XmlElement]
        string EntityIdentifierCode { get; set; }
        /// <summary>
        /// Code List Qualifier Code
        /// </summary>
        [XmlElement]
        string CodeListQualifierCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
