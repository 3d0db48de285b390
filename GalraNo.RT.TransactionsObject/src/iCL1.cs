using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Institutional Claim Code
    /// </summary>
    public interface iCL1
    {
        /// <summary>
        /// Admission Type Code
        /// </summary>
        [XmlElement]
        string AdmissionTypeCode { get; set; }
        /// <summary>
        /// Admission Source Code
        /// </summary>
        [XmlElement]
        string AdmissionSourceCode { get; set; }
        /// <summary>
        /// Patient Status Code
        /// </summary>
        [XmlElement]
        string PatientStatusCode { get; set; }
        /// <summary>
        /// Nursing Home Residential Status Code
        /// </summary>
        [XmlElement]
        string NursingHomeResidentialStatusCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
