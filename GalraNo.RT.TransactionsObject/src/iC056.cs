using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Person Information (used by HI segment)
    /// </summary>
    public interface iC056
    {
        /// <summary>
        /// Race or Ethnicity Code
        /// </summary>
        [XmlElement]
        string RaceOrEthnicityCode { get; set; }
        /// <summary>
        /// Code List Qualifier Code
        /// </summary>
        [XmlElement]
        string CodeListQualifierCode { get; set; }
        /// <summary>
        /// Industry Code
        /// </summary>
        [XmlElement]
        string IndustryCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
