/*
 * Detail under 271 2000A: one NM1 with REF, PER and AAA collections, whereas iLOOP_270_2100A holds
 * a lone NM1.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2100A
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<REF> REF { get; set; }
        X12Collection<PER> PER { get; set; }
        X12Collection<AAA> AAA { get; set; }

        //XML output
        string XML { get; }
    }
}
