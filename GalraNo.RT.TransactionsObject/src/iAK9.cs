using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Functional group response trailer (AK9 reject message code reject message code)
    /// <para>To acknowledge acceptance or rejection of a functional group and to return the syntax error codes for the group in segment AK3 and AK4.</para>
    /// <para>The sender shall send one AK9 segment per AK1 segment.</para>
    /// </summary>
    public interface iAK9
    {
        /// <summary>
        /// Functional Group Acknowledge Code
        /// </summary>
        [XmlElement]
        string FunctionalGroupAcknowledgeCode { get; set; }
        /// <summary>
        /// Number of Transaction Sets Included
        /// </summary>
        [XmlElement]
        string NumberOfTransactionSetsIncluded { get; set; }
        /// <summary>
        /// Number of Received Transaction Sets
        /// </summary>
        [XmlElement]
        string NumberOfReceivedTransactionSets { get; set; }
        /// <summary>
        /// Number of Accepted Transaction Sets
        /// </summary>
        [XmlElement]
        string NumberOfAcceptedTransactionSets { get; set; }
        /// <summary>
        /// Functional Group Syntax Error Code 1
        /// </summary>
        [XmlElement]
        string FunctionalGroupSyntaxErrorCode1 { get; set; }
        /// <summary>
        /// Functional Group Syntax Error Code 2
        /// </summary>
        [XmlElement]
        string FunctionalGroupSyntaxErrorCode2 { get; set; }
        /// <summary>
        /// Functional Group Syntax Error Code 3
        /// </summary>
        [XmlElement]
        string FunctionalGroupSyntaxErrorCode3 { get; set; }
        /// <summary>
        /// Functional Group Syntax Error Code 4
        /// </summary>
        [XmlElement]
        string FunctionalGroupSyntaxErrorCode4 { get; set; }
        /// <summary>
        /// Functional Group Syntax Error Code 5
        /// </summary>
        [XmlElement]
        string FunctionalGroupSyntaxErrorCode5 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
