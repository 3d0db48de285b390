/*
 * Contract for a transaction set acknowledgment record: one acknowledgment code, five numbered
 * syntax error code slots, and a get-only XML string.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iIK5
    {
        //data members
        string TransactionSetAcknowledgmentCode { get; set; }
        string ImplementationTransactionSetSyntaxErrorCode { get; set; }
        /// <summary>
        /// The extra error codes sit in fixed numbered slots rather than a collection, so a sixth
        /// code has nowhere to go.
        /// </summary>
        string ImplementationTransactionSetSyntaxErrorCode2 { get; set; }
        string ImplementationTransactionSetSyntaxErrorCode3 { get; set; }
        string ImplementationTransactionSetSyntaxErrorCode4 { get; set; }
        string ImplementationTransactionSetSyntaxErrorCode5 { get; set; }

        //XML output
        string XML { get; }
    }
}
