/*
 * A 278 2000C level: an HL object, AAA and TRN collections, four DTP slots, one HI, one 2010C
 * child, and collections of 2000D and 2000E loops.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_278_2000C
    {
        //data members
        HL HL { get; set; }
        X12Collection<AAA> AAA { get; set; }
        X12Collection<TRN> TRN { get; set; }
        /// <summary>
        /// DTP1 to DTP4 are fixed slots rather than a collection, so a fifth date has nowhere to
        /// go.
        /// </summary>
        DTP DTP1 { get; set; }
        DTP DTP2 { get; set; }
        DTP DTP3 { get; set; }
        DTP DTP4 { get; set; }
        HI HI { get; set; }
        LOOP_278_2010C Loop_2010C { get; set; }
        X12Collection<LOOP_278_2000D> Loop_2000D { get; set; }
        X12Collection<LOOP_278_2000E> Loop_2000E { get; set; }

        //XML output
        string XML { get; }
    }
}
