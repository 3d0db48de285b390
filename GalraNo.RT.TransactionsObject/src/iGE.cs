using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Functional Group Trailer
    /// </summary>
    public interface iGE
    {
        /// <summary>
        /// Number of Transaction Sets Included
        /// </summary>
        [XmlElement]
        string NumberOfTransactionSetsIncluded { get; set; }
        /// <summary>
        /// Group Control Number
        /// </summary>
        [XmlElement]
        string GroupControlNumber { get; set; }
        /// <summary>
        /// XML representation of this object.
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
