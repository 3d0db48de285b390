/*
 * Declares the 278 loop 2010E contract and the three nested loop contracts it holds. The outer
 * interface refers to the concrete LOOP_278_2010EA, EB and EC classes through X12Collection
 * properties, not to the interfaces declared below, so each nested loop may repeat. Every
 * interface here exposes a read-only XML string.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2010E
    {
        X12Collection<LOOP_278_2010EA> LOOP_2010EA { get; set; }
        X12Collection<LOOP_278_2010EB> LOOP_2010EB { get; set; }
        X12Collection<LOOP_278_2010EC> LOOP_2010EC { get; set; }
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        X12Collection<AAA> AAA { get; set; }
        PRV PRV { get; set; }
        string XML { get; }
    }
    public interface iLOOP_278_2010EA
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
    public interface iLOOP_278_2010EB
    {
        NM1 NM1 { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        string XML { get; }
    }
    /// <summary>
    /// Unlike the other loops in this file, EC carries single REF and DTP members rather than
    /// collections.
    /// </summary>
    public interface iLOOP_278_2010EC
    {
        NM1 NM1 { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        X12Collection<AAA> AAA { get; set; }
        string XML { get; }
    }
}
