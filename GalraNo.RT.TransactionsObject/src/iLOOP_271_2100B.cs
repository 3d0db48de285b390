/*
 * Detail under 271 2000B: single NM1, N3, N4 and PRV objects, with REF and AAA held as
 * collections, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2100B
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        X12Collection<AAA> AAA { get; set; }
        PRV PRV { get; set; }

        //XML output
        string XML { get; }
    }
}
