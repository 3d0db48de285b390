/*
 * A 276 2000D level: an HL object and a DMG object, one 2100D child, and collections of 2200D and
 * 2000E loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2000D
    {
        //data members
        HL HL { get; set; }
        DMG DMG { get; set; }
        LOOP_276_2100D Loop_2100D { get; set; }
        X12Collection<LOOP_276_2200D> Loop_2200D { get; set; }
        X12Collection<LOOP_276_2000E> Loop_2000E { get; set; }

        //XML output
        string XML { get; }
    }
}
