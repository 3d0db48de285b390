/*
 * Third 277 level: an HL object, a collection of 2100C loops, one 2200C loop, and a collection of
 * 2000D loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2000C
    {
        //data members
        HL HL { get; set; }
        X12Collection<LOOP_277_2100C> Loop_2100C { get; set; }
        LOOP_277_2200C Loop_2200C { get; set; }
        X12Collection<LOOP_277_2000D> Loop_2000D { get; set; }

        //XML output
        string XML { get; }
    }
}
