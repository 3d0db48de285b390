/*
 * Declares the 278 loop 2010F contract and its two nested loops. FA may repeat through an
 * X12Collection of LOOP_278_2010FA, while FB is held as a single LOOP_278_2010FB. The outer, FA
 * and FB shapes match 2010E, 2010EA and 2010EB member for member.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2010F
    {
        X12Collection<LOOP_278_2010FA> LOOP_2010FA { get; set; }
        LOOP_278_2010FB LOOP_2010FB { get; set; }
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        X12Collection<AAA> AAA { get; set; }
        PRV PRV { get; set; }
        string XML { get; }
    }
    public interface iLOOP_278_2010FA
    {
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        X12Collection<AAA> AAA { get; set; }
        PRV PRV { get; set; }
        string XML { get; }
    }
    public interface iLOOP_278_2010FB
    {
        NM1 NM1 { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        string XML { get; }
    }
}
