/*
 * Detail under 270 2000D: it matches iLOOP_270_2100C member for member, and the one difference is
 * that its child loops are of type 2110D.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2100D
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
        X12Collection<LOOP_270_2110D> Loop_2110D { get; set; }

        //XML output
        string XML { get; }
    }
}
