using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Demographic Information
    /// <para>To supply demographic information about a patient.</para>
    /// </summary>
    public interface iDMG
    {
        /// <summary>
        /// Date Time Period Format Qualifier
        /// </summary>
        [XmlElement]
        string DateTimePeriodFormatQualifier { get; set; }
        /// <summary>
        /// Date Time Period
        /// </summary>
        [XmlElement]
        string BirthDate { get; set; }
        /// <summary>
        /// Gender
        /// </summary>
        [XmlElement]
        string Gender { get; set; }
        /// <summary>
        /// Marital Status Code
        /// </summary>
        [XmlElement]
        string MaritalStatusCode { get; set; }
        /// <summary>
        /// Race or Ethnicity Code
        /// </summary>
        [XmlElement]
        string RaceOrEthnicityCode { get; set; }
        /// <summary>
        /// Citizenship Status Code
        /// </summary>
        [XmlElement]
        string CitizenshipStatusCode { get; set; }
        /// <summary>
        /// Country Code
        /// </summary>
        [XmlElement]
        string CountryCode { get; set; }
        /// <summary>
        /// Basis of Verification Code
        /// </summary>
        [XmlElement]
        string BasisOfVerificationCode { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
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
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
