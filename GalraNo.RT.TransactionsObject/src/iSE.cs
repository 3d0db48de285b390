/*
 * Contract with a segment count and a control number, both strings, plus read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iSE
    {
        string NumberOfIncludedSegments { get; set; }
        string TransactionSetControlNumber { get; set; }
        string XML { get; }
    }
}
