/*
 * Top level of the 270 loop tree: an HL object, one 2100A child, and a collection of 2000B
 * children below it.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2000A
    {
        //data members
        HL HL { get; set; }
        LOOP_270_2100A Loop_2100A { get; set; }
        X12Collection<LOOP_270_2000B> Loop_2000B { get; set; }

        //XML output
        string XML { get; }
    }
}
