using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Financial Account Information
    /// <para>To specify financial account identification.</para>
    /// </summary>
    public interface iACT
    {
        /// <summary>
        /// Account Number
        /// </summary>
        [XmlElement]
        string AccountNumber { get; set; }
        /// <summary>
        /// Name
        /// </summary>
        [XmlElement]
        string Name { get; set; }
        /// <summary>
        /// Identification Code Qualifier
        /// </summary>
        [XmlElement]
        string IdentificationCodeQualifier { get; set; }
        /// <summary>
        /// Identification Code
        /// </summary>
        [XmlElement]
        string IdentificationCode { get; set; }
        /// <summary>
        /// Associated Account Number Qualifier
        /// </summary>
        [XmlElement]
        string AssociatedAccountNumberQualifier { get; set; }
        /// <summary>
        /// Associated Account Number
        /// </summary>
        [XmlElement]
        string AssociatedAccountNumber { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description { get; set; }
        /// <summary>
        /// Payment Method Code
        /// </summary>
        [XmlElement]
        string PaymentMethodCode { get; set; }
        /// <summary>
        /// Benefit Status Code
        /// </summary>
        [XmlElement]
        string BenefitStatusCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
