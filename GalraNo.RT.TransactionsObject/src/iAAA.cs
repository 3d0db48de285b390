using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Request Validation
    /// </summary>
    public interface iAAA
    {
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode { get; set; }
        /// <summary>
        /// Agency Qualifier Code
        /// </summary>
        [XmlElement]
        string AgencyQualifierCode { get; set; }
        /// <summary>
        /// Reject Reason Code
        /// </summary>
        [XmlElement]
        string RejectReasonCode { get; set; }
        /// <summary>
        /// Follow-up Action Code
        /// </summary>
        [XmlElement]
        string FollowUpActionCode { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get;}
    }
}
