using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Coordination Of Benefits
    /// <para>To provide coordination of benefits information.</para>
    /// </summary>
    public interface iCOB
    {
        /// <summary>
        /// Payer Responsibility Sequence Number Code
        /// </summary>
        [XmlElement]
        string PayerResponsibilitySequenceNumberCode { get; set; }
        /// <summary>
        /// Group or Policy Number
        /// </summary>
        [XmlElement]
        string GroupOrPolicyNumber { get; set; }
        /// <summary>
        /// Code
        /// </summary>
        [XmlElement]
        string Code { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
