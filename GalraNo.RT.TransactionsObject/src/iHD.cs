using System;
using System.Xml.Serialization;
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Used for insurance line details. (used by 834)
    /// </summary>
    public interface iHD
    {
        /// <summary>
        /// Maintenance Type Code
        /// </summary>
        [XmlElement]
        string MaintenanceTypeCode { get; set; }
        /// <summary>
        /// Maintenance Reason Code
        /// </summary>
        [XmlElement]
        string MaintenanceReasonCode { get; set; }
        /// <summary>
        /// Insurance Line Code
        /// </summary>
        [XmlElement]
        string InsuranceLineCode { get; set; }
        /// <summary>
        /// Plan Coverage Description
        /// </summary>
        [XmlElement]
        string PlanCoverageDescription { get; set; }
        /// <summary>
        /// Coverage Level Code
        /// </summary>
        [XmlElement]
        string CoverageLevelCode { get; set; }
        /// <summary>
        /// Count
        /// </summary>
        [XmlElement]
        string Count1 { get; set; }
        /// <summary>
        /// Count
        /// </summary>
        [XmlElement]
        string Count2 { get; set; }
        /// <summary>
        /// Underwriting Decision Code
        /// </summary>
        [XmlElement]
        string UnderwritingDecisionCode { get; set; }
        /// <summary>
        /// Response Code
        /// </summary>
        [XmlElement]
        string ResponseCode { get; set; }
        /// <summary>
        /// Drug house Number
        /// </summary>
        [XmlElement]
        string DrugHouseCode { get; set; }
        /// <summary>
        /// Response Code
        /// </summary>
        [XmlElement]
        string ResponseCode2 { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
