/*
 * Top of the 276 loop tree: an HL object, a collection of 2100A loops, and a collection of 2000B
 * loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2000A
    {
        //data members
        HL HL { get; set; }
        X12Collection<LOOP_276_2100A> Loop_2100A { get; set; }
        X12Collection<LOOP_276_2000B> Loop_2000B { get; set; }

        //XML output
        string XML { get; }
    }
}
