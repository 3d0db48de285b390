/*
 * Contract for 834 loop 1000B, identical in shape to 1000A.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_834_1000B
    {
        N1 N1 { get; set; }
        string XML { get; }
    }
}
