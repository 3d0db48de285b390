/*
 * Second 277 level: an HL object, a collection of 2100B loops, one 2200B loop, and a collection of
 * 2000C loops.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2000B
    {
        //data members
        HL HL { get; set; }
        X12Collection<LOOP_277_2100B> Loop_2100B { get; set; }
        LOOP_277_2200B Loop_2200B { get; set; }
        X12Collection<LOOP_277_2000C> Loop_2000C { get; set; }

        //XML output
        string XML { get; }
    }
}
