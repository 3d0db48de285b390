/*
 * Contract with a settable LoopIdentifierCode and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLS
    {
        string LoopIdentifierCode { get; set; }
        string XML { get; }
    }
}
