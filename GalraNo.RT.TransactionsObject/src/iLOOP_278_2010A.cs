/*
 * Contract for 278 loop 2010A, with a repeatable AAA collection and read-only XML.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2010A
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        X12Collection<AAA> AAA { get; set; }
        string XML { get; }
    }
}
