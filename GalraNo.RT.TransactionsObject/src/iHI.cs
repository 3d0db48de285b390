using System.Xml;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Health Care Information Codes
    /// </summary>
    public interface iHI
    {
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation1 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation2 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation3 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation4 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation5 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation6 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation7 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation8 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation9 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation10 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation11 { get; set; }
        /// <summary>
        /// Health Care Code Information
        /// </summary>
        [XmlElement]
        C022 HealthCareCodeInformation12 { get; set; }
        /// <summary>
        /// XML represendation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
