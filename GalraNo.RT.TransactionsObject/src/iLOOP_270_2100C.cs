/*
 * Detail under 270 2000C: single NM1, N3, N4, PRV, DMG, INS and HI objects, REF and DTP
 * collections, and a collection of 2110C child loops, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2100C
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        PRV PRV { get; set; }
        DMG DMG { get; set; }
        INS INS { get; set; }
        HI HI { get; set; }
        X12Collection<DTP> DTP { get; set; }
        X12Collection<LOOP_270_2110C> Loop_2110C { get; set; }

        //XML output
        string XML { get; }
    }
}
