/*
 * Contract for 834 loop 1000C and the single 1100C loop nested in it, each with read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_834_1000C
    {
        N1 N1 { get; set; }
        LOOP_834_1100C Loop_1100C { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_1100C
    {
        ACT ACT { get; set; }
        string XML { get; }
    }
}
