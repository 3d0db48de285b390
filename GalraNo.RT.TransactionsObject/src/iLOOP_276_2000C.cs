/*
 * Third 276 level: an HL object, a collection of 2100C loops, and a collection of 2000D loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2000C
    {
        //data members
        HL HL { get; set; }
        X12Collection<LOOP_276_2100C> Loop_2100C { get; set; }
        X12Collection<LOOP_276_2000D> Loop_2000D { get; set; }

        //XML output
        string XML { get; }
    }
}
