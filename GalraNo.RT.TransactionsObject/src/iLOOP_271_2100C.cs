/*
 * Detail under 271 2000C: single NM1, N3, N4, PRV, DMG, INS, HI and MPI objects, collections of
 * REF, PER, AAA and DTP, and 2110C child loops.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2100C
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
        X12Collection<LOOP_271_2110C> Loop_2110C { get; set; }
        /// <summary>
        /// iLOOP_271_2000C also declares a 2000D collection, so a 2000D loop has two places in the
        /// tree where it can be attached.
        /// </summary>
        X12Collection<LOOP_271_2000D> Loop_2000D { get; set; }
        //XML output
        string XML { get; }
    }
}
