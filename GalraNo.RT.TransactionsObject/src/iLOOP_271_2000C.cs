/*
 * Third 271 level: an HL object, a TRN collection, one 2100C child, and a collection of 2000D
 * children below it.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2000C
    {
        //data members
        HL HL { get; set; }
        X12Collection<TRN> TRN { get; set; }
        LOOP_271_2100C Loop_2100C { get; set; }
        X12Collection<LOOP_271_2000D> Loop_2000D { get; set; }

        //XML output
        string XML { get; }
    }
}
