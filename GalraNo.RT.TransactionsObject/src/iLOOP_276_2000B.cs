/*
 * Second 276 level: an HL object, a collection of 2100B loops, and a collection of 2000C loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2000B
    {
        //data members
        HL HL { get; set; }
        X12Collection<LOOP_276_2100B> Loop_2100B { get; set; }
        X12Collection<LOOP_276_2000C> Loop_2000C { get; set; }

        //XML output
        string XML { get; }
    }
}
