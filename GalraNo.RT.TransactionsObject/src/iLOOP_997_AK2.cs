/*
 * Mirrors the 997 2000 and 2100 contracts member for member under different names, with AK2AK3 as
 * the repeatable inner loop.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_997_AK2
    {
        AK2 AK2 { get; set; }
        X12Collection<LOOP_997_AK2AK3> LOOP_997_AK2AK3 { get; set; }
        AK5 AK5 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_997_AK2AK3
    {
        AK3 AK3 { get; set; }
        X12Collection<AK4> AK4 { get; set; }
        string XML { get; }
    }
}
