using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Health Care Services Review Information (used by HCR of 278 segment)
    /// </summary>
    public interface iHCR
    {
        /// <summary>
        /// Action Code
        /// </summary>
        [XmlElement]
        string ActionCode { get; set; }
        /// <summary>
        /// Reference Identification
        /// </summary>
        [XmlElement]
        string ReferenceIdentification { get; set; }
        /// <summary>
        /// Reject Reason Code
        /// </summary>
        [XmlElement]
        string RejectReasonCode { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode { get; set; }
        /// <summary>
        /// Industry Code
        /// </summary>
        [XmlElement]
        System.Collections.Generic.List<string> IndustryCode { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
