/*
 * Top of the 271 loop tree: an HL object, an AAA collection, one 2100A child, and a collection of
 * 2000B children.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2000A
    {
        //data members
        HL HL { get; set; }
        X12Collection<AAA> AAA { get; set; }
        LOOP_271_2100A Loop_2100A { get; set; }
        X12Collection<LOOP_271_2000B> Loop_2000B { get; set; }

        //XML output
        string XML { get; }
    }
}
