using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Beginning Of Hierarchical Transaction
    /// <para>To define the business number and other identifying information for use through the remainder of the transaction.</para>
    /// <para>This segment is only to be used once at the beginning of the transaction.</para>
    /// </summary>
    public interface iBHT
    {
        /// <summary>
        /// Hierarchical Structure Code
        /// </summary>
        [XmlElement]
        string HierarchicalStructureCode { get; set; }
        /// <summary>
        /// Transaction Set Purpose Code
        /// </summary>
        [XmlElement]
        string TransactionSetPurposeCode { get; set; }
        /// <summary>
        /// Reference Identification
        /// </summary>
        [XmlElement]
        string ReferenceIdentification { get; set; }
        /// <summary>
        /// Transaction Date
        /// </summary>
        [XmlElement]
        string TransactionDate { get; set; }
        /// <summary>
        /// Transaction Time
        /// </summary>
        [XmlElement]
        string TransactionTime { get; set; }
        /// <summary>
        /// Transaction Type Code
        /// </summary>
        [XmlElement]
        string TransactionTypeCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
