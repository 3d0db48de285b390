using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Institution Code
    /// </summary>
    public interface iC023
    {
        /// <summary>
        /// Facility Code Value
        /// </summary>
        [XmlElement]
        string FacilityCodeValue { get; set; }
        /// <summary>
        /// Facility Code Qualifier
        /// </summary>
        [XmlElement]
        string FacilityCodeQualifier { get; set; }
        /// <summary>
        /// Claim Frequency Type Code
        /// </summary>
        [XmlElement]
        string ClaimFrequencyTypeCode { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
