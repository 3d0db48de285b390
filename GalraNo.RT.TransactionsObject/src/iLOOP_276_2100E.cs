/*
 * Holds one NM1 plus a 2200E collection, the child type that iLOOP_276_2000E also declares.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2100E
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<LOOP_276_2200E> Loop_2200E { get; set; }

        //XML output
        string XML { get; }
    }
}
