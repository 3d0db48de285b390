/*
 * Contract for 278 loop 2010B: REF and AAA are collections, the other members are single, and XML
 * is read-only.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2010B
    {
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        X12Collection<AAA> AAA { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PER PER { get; set; }
        PRV PRV { get; set; }
        string XML { get; }
    }
}
