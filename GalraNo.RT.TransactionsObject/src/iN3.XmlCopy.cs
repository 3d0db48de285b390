/*
 * Contract with two address-line strings and a read-only XML string.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iN3
    {
        string AddressLine1 { get; set; }
        string AddressLine2 { get; set; }
        string XML { get; }
    }
}
