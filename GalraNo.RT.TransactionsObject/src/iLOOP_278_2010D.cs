/*
 * Contract for 278 loop 2010D; its members match iLOOP_278_2010C exactly, with REF and AAA as
 * collections and XML read-only.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2010D
    {
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        X12Collection<AAA> AAA { get; set; }
        DMG DMG { get; set; }
        INS INS { get; set; }
        string XML { get; }
    }
}
