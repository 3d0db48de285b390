using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Conditions Indicator
    /// <para>To specify a code or codes indicating a supply/test condition or that multiple code sets may apply in this situation.</para>
    /// <para>Used when specific guidelines for obtaining prior permission or providing services are applicable, or the message being conveyed relates to a complex condition(s).</para>
    /// </summary>
    public interface iCRC
    {
        /// <summary>
        /// Code Category
        /// </summary>
        [XmlElement]
        string CodeCategory { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode { get; set; }
        /// <summary>
        /// Certification Condition Indicator
        /// </summary>
        [XmlElement]
        string ConditionIndicator1 { get; set; }
        /// <summary>
        /// Certification Condition Indicator
        /// </summary>
        [XmlElement]
        string ConditionIndicator2 { get; set; }
        /// <summary>
        /// Certification Condition Indicator
        /// </summary>
        [XmlElement]
        string ConditionIndicator3 { get; set; }
        /// <summary>
        /// Certification Condition Indicator
        /// </summary>
        [XmlElement]
        string ConditionIndicator4 { get; set; }
        /// <summary>
        /// Certification Condition Indicator
        /// </summary>
        [XmlElement]
        string ConditionIndicator5 { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get;}
    }
}
