/*
 * Holds one NM1 plus a 2000C collection, the child type that iLOOP_276_2000B also declares.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2100B
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<LOOP_276_2000C> Loop_2000C { get; set; }

        //XML output
        string XML { get; }
    }
}
