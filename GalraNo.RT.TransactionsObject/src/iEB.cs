using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Eligibility or Benefit Information
    /// </summary>
    public interface iEB
    {
        /// <summary>
        /// Eligibility or Benefit Information
        /// </summary>
        [XmlElement]
        string EligibilityOrBenefitInformation { get; set; }
        /// <summary>
        /// Coverage Level Code
        /// </summary>
        [XmlElement]
        string CoverageLevelCode { get; set; }
        /// <summary>
        /// Service Type Code (required)
        /// </summary>
        [XmlElement]
        string ServiceTypeCode { get; set; }
        /// <summary>
        /// Insurance Type Code
        /// </summary>
        [XmlElement]
        string InsuranceTypeCode { get; set; }
        /// <summary>
        /// Plan Coverage Description
        /// </summary>
        [XmlElement]
        string PlanCoverageDescription { get; set; }
        /// <summary>
        /// Time Period Qualifier
        /// </summary>
        [XmlElement]
        string TimePeriodQualifier { get; set; }
        /// <summary>
        /// Monetary Amount
        /// </summary>
        [XmlElement]
        string MonetaryAmount { get; set; }
        /// <summary>
        /// Percent
        /// </summary>
        [XmlElement]
        string Percent { get; set; }
        /// <summary>
        /// Quantity Qualifier
        /// </summary>
        [XmlElement]
        string QuantityQualifier { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode1 { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode2 { get; set; }
        /// <summary>
        /// Composite medical procedure identifier. 
        /// </summary>
        [XmlElement]
        C003 CompositeMedicalProcedureIdentifier { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
