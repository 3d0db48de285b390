/*
 * Contract of four settable strings, Qualifier and Value among them, plus read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iREF
    {
        string Qualifier { get; set; }
        string Value { get; set; }
        string Description { get; set; }
        string ReferenceIdentifier { get; set; }
        string XML { get; }
    }
}
