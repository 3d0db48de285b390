/*
 * Holds one NM1 and one PER plus a 2000B collection, which is the same child type iLOOP_277_2000A
 * also declares.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2100A
    {
        //data members
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        X12Collection<LOOP_277_2000B> Loop_2000B { get; set; }

        //XML output
        string XML { get; }
    }
}
