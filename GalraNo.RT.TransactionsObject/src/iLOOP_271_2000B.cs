/*
 * Second 271 level: an HL object, one 2100B child, and a collection of 2000C children below it.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2000B
    {
        //data members
        HL HL { get; set; }
        LOOP_271_2100B Loop_2100B { get; set; }
        X12Collection<LOOP_271_2000C> Loop_2000C { get; set; }

        //XML output
        string XML { get; }
    }
}
