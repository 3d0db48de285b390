using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Transaction set response trailer (CA reject message code)
    /// <para>To acknowledge acceptance or rejection (with the reason specified) of a transaction set; also to return the syntax error codes for an individual transaction set.</para>
    /// <para>The sender shall send one AK5 segment per AK2 response header segment to return the syntax error codes with the associated transaction set.</para>
    /// </summary>
    public interface iAK5
    {
        /// <summary>
        /// Transaction Set Acknowledgment Code
        /// </summary>
        [XmlElement]
        string TransactionSetAcknowledgmentCode { get; set; }
        /// <summary>
        /// Transaction Set Syntax Error Code
        /// </summary>
        [XmlElement]
        string TransactionSetSyntaxErrorCode { get; set; }
        /// <summary>
        /// Transaction Set Syntax Error Code
        /// </summary>
        [XmlElement]
        string TransactionSetSyntaxErrorCode2 { get; set; }
        /// <summary>
        /// Transaction Set Syntax Error Code
        /// </summary>
        [XmlElement]
        string TransactionSetSyntaxErrorCode3 { get; set; }
        /// <summary>
        /// Transaction Set Syntax Error Code
        /// </summary>
        [XmlElement]
        string TransactionSetSyntaxErrorCode4 { get; set; }
        /// <summary>
        /// Transaction Set Syntax Error Code
        /// </summary>
        [XmlElement]
        string TransactionSetSyntaxErrorCode5 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
