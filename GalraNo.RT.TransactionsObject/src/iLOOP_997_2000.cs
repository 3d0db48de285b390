/*
 * Contract for 997 loop 2000, which wraps a repeatable 2100 loop; each level carries read-only
 * XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_997_2000
    {
        AK2 AK2 { get; set; }
        X12Collection<LOOP_997_2100> LOOP_2100 { get; set; }
        AK5 AK5 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_997_2100
    {
        AK3 AK3 { get; set; }
        X12Collection<AK4> AK4 { get; set; }
        string XML { get; }
    }
}
