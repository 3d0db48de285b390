using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Transaction set response header
    /// <para>To start the acknowledgment for a single transaction set.</para>
    /// </summary>
    public interface iAK2
    {
        /// <summary>
        /// Transaction Set Identifier Code
        /// </summary>
        [XmlElement]
        string TransactionSetIdentifierCode { get; set; }
        /// <summary>
        /// Transaction Set Control Number
        /// </summary>
        [XmlElement]
        string TransactionSetControlNumber { get; set; }
        /// <summary>
        /// Implementation Convention Reference
        /// </summary>
        [XmlElement]
        string ImplementationConventionReference { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
