/*
 * Lowest 276 HL level: an HL object and a DMG object, one 2100E child, and a collection of 2200E
 * loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2000E
    {
        //data members
        HL HL { get; set; }
        DMG DMG { get; set; }
        LOOP_276_2100E Loop_2100E { get; set; }
        X12Collection<LOOP_276_2200E> Loop_2200E { get; set; }

        //XML output
        string XML { get; }
    }
}
