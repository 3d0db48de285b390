using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Disability Information
    /// <para>To express disability information specific to various insurance plans or groups.</para>
    /// </summary>
    public interface iDSB
    {
        /// <summary>
        /// Disability Type Code
        /// </summary>
        [XmlElement]
        string DisabilityTypeCode { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Occupation Code
        /// </summary>
        [XmlElement]
        string OccupationCode { get; set; }
        /// <summary>
        /// Work Intensity Code
        /// </summary>
        [XmlElement]
        string WorkIntensityCode { get; set; }
        /// <summary>
        /// Product Option Code
        /// </summary>
        [XmlElement]
        string ProductOptionCode { get; set; }
        /// <summary>
        /// Monetary Amount
        /// </summary>
        [XmlElement]
        string MonetaryAmount { get; set; }
        /// <summary>
        /// Medical Code Qualifier
        /// </summary>
        [XmlElement]
        string MedicalCodeQualifier { get; set; }
        /// <summary>
        ///  Medical Code Value
        /// </summary>
        [XmlElement]
        string MedicalCodeValue { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
