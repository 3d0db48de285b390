/*
 * Lowest 271 HL level: an HL object, a TRN collection, and one 2100D child, with no further HL
 * child collection.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2000D
    {
        //data members
        HL HL { get; set; }
        X12Collection<TRN> TRN { get; set; }
        LOOP_271_2100D Loop_2100D { get; set; }

        //XML output
        string XML { get; }
    }
}
