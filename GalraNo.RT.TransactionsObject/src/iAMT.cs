using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Monetary Amount Information
    /// <para>To identify monetary amounts.</para>
    /// </summary>
    public interface iAMT
    {
        /// <summary>
        /// Amount Qualifier Code
        /// </summary>
        [XmlElement]
        string Qualifier { get; set; }
        /// <summary>
        /// Monetary Amount
        /// </summary>
        [XmlElement]
        string Value { get; set; }
        /// <summary>
        /// Credit/Debit Flag Code
        /// </summary>
        [XmlElement]
        string CreditDebitFlagCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
