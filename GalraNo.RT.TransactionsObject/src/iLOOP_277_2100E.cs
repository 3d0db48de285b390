/*
 * Holds one NM1 plus collections of 2200E and 2220E loops, plus a get-only XML string.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2100E
    {
        //data members
        NM1 NM1 { get; set; }
        X12Collection<LOOP_277_2200E> Loop_2200E { get; set; }
        X12Collection<LOOP_277_2220E> Loop_2220E { get; set; }

        //XML output
        string XML { get; }
    }
}
