using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Home Health Care Certification
    /// <para>To reference the certification models applicable to the home health care services indicated in the request.</para>
    /// </summary>
    public interface iCR6
    {
        /// <summary>
        /// Prognosis Code
        /// </summary>
        [XmlElement]
        string PrognosisCode { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date1 { get; set; }
        /// <summary>
        /// Date Time Period Format Qualifier
        /// </summary>
        [XmlElement]
        string DateTimePeriodFormatQualifier1 { get; set; }
        /// <summary>
        /// Date Time Period
        /// </summary>
        [XmlElement]
        string DateTimePeriod1 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date2 { get; set; }
        /// <summary>
        /// Y/N Condition or Sesponse Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode1 { get; set; }
        /// <summary>
        /// Y/N Condition or Sesponse Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode2 { get; set; }
        /// <summary>
        /// Certification Type Code
        /// </summary>
        [XmlElement]
        string CertificationTypeCode { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date3 { get; set; }
        /// <summary>
        /// Product Service ID Qualifier
        /// </summary>
        [XmlElement]
        string ProductServiceIdQualifier { get; set; }
        /// <summary>
        /// Medical Code Value
        /// </summary>
        [XmlElement]
        string MedicalCodeValue { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date4 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date5 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date6 { get; set; }
        /// <summary>
        /// Date Time Period Format Qualifier
        /// </summary>
        [XmlElement]
        string DateTimePeriodFormatQualifier2 { get; set; }
        /// <summary>
        /// Date Time Period
        /// </summary>
        [XmlElement]
        string DateTimePeriod2 { get; set; }
        /// <summary>
        /// Patient Location Code
        /// </summary>
        [XmlElement]
        string PatientLocationCode { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date7 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date8 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date9 { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string Date10 { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
