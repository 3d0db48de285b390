/*
 * A 278 2000B level: an HL object, a 2010B loop held both as a single value and as a collection,
 * and a collection of 2000C loops.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000B
    {
        //data members
        HL HL { get; set; }
        LOOP_278_2010B Loop_2010B { get; set; }
        X12Collection<LOOP_278_2010B> Loop_2010B_Collection { get; set; }
        X12Collection<LOOP_278_2000C> Loop_2000C { get; set; }

        //XML output
        string XML { get; }
    }
}
