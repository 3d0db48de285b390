using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Health Care Code Information (used by HI segment)
    /// </summary>
    public interface iC022
    {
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
        /// Date Time Period Format Qualifier
        /// </summary>
        [XmlElement]
        string DateTimePeriodFormatQualifier { get; set; }
        /// <summary>
        /// Date Time Period
        /// </summary>
        [XmlElement]
        string DateTimePeriod { get; set; }
        /// <summary>
        /// Monetary Amount
        /// </summary>
        [XmlElement]
        string MonetaryAmount { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Version Identifier
        /// </summary>
        [XmlElement]
        string VersionIdentifier { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
