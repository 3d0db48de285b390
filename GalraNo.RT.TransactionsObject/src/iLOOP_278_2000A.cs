/*
 * Top of the 278 loop tree: an HL object, an AAA collection, one 2010A child, and a single 2000B
 * child rather than a collection.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000A
    {
        //data members
        HL HL { get; set; }
        X12Collection<AAA> AAA { get; set; }
        LOOP_278_2010A Loop_2010A { get; set; }
        LOOP_278_2000B Loop_2000B { get; set; }

        //XML output
        string XML { get; }
    }
}
