/*
 * Contract for an error with a Description, a Path and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iX12Error
    {
        string Description { get; set; }
        string Path { get; set; }
        string XML { get; }
    }
}
