/*
 * Holds one NM1 plus 2200D and 2000E collections, the same two child types that iLOOP_276_2000D
 * declares.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2100D
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<LOOP_276_2200D> Loop_2200D { get; set; }
        X12Collection<LOOP_276_2000E> Loop_2000E { get; set; }

        //XML output
        string XML { get; }
    }
}
