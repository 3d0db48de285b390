/*
 * Contract for 834 loop 1000A: one N1 member and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_834_1000A
    {
        N1 N1 { get; set; }
        string XML { get; }
    }
}
