/*
 * Detail under 271 2000D: the same segment members as iLOOP_271_2100C with 2110D child loops, but
 * no 2000D collection of its own.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2100D
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        X12Collection<PER> PER { get; set; }
        X12Collection<AAA> AAA { get; set; }
        PRV PRV { get; set; }
        DMG DMG { get; set; }
        INS INS { get; set; }
        HI HI { get; set; }
        X12Collection<DTP> DTP { get; set; }
        MPI MPI { get; set; }
        X12Collection<LOOP_271_2110D> Loop_2110D { get; set; }

        //XML output
        string XML { get; }
    }
}
