using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Oxygen Certification
    /// <para>To reference the certification models applicable to respiratory and ambulatory oxygen and related equipment.</para>
    /// </summary>
    public interface iCR5
    {
        /// <summary>
        /// Certification Type Code
        /// </summary>
        [XmlElement]
        string CertificationTypeCode { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity1 { get; set; }
        /// <summary>
        /// Oxygen Equipment Type Code
        /// </summary>
        [XmlElement]
        string OxygenEquipmentTypeCode1 { get; set; }
        /// <summary>
        /// Oxygen Equipment Type Code
        /// </summary>
        [XmlElement]
        string OxygenEquipmentTypeCode2 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description1 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity2 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity3 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity4 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description2 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity5 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity6 { get; set; }
        /// <summary>
        /// Oxygen Test Condition Code
        /// </summary>
        [XmlElement]
        string OxygenTestConditionCode { get; set; }
        /// <summary>
        /// Oxygen Test Findings Code
        /// </summary>
        [XmlElement]
        string OxygenTestFindingsCode1 { get; set; }
        /// <summary>
        /// Oxygen Test Findings Code
        /// </summary>
        [XmlElement]
        string OxygenTestFindingsCode2 { get; set; }
        /// <summary>
        /// OXYGEN TEST FINDINGS CODE
        /// </summary>
        [XmlElement]
        string OxygenTestFindingsCode3 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity7 { get; set; }
        /// <summary>
        /// Oxygen Delivery System Code
        /// </summary>
        [XmlElement]
        string OxygenDeliverySystemCode { get; set; }
        /// <summary>
        /// Oxygen Equipment Type Code
        /// </summary>
        [XmlElement]
        string OxygenEquipmentTypeCode3 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
