/*
 * Contract of three settable strings plus read-only XML, including TransactionSetControlNumber,
 * which iSE also declares.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iST
    {
        string TransactionSetIdentifierCode { get; set; }
        string TransactionSetControlNumber { get; set; }
        string ImplementationConventionReference { get; set; }
        string XML { get; }
    }
}
