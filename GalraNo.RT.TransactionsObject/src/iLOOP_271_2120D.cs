/*
 * A 271 2120D loop: single NM1, N3, N4 and PRV objects with a PER collection, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2120D
    {
        //data members
        NM1 NM1 { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        X12Collection<PER> PER { get; set; }
        PRV PRV { get; set; }

        //XML output
        string XML { get; }
    }
}
