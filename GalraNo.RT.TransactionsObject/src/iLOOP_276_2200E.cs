/*
 * A 276 2200E loop: one TRN, seven REF slots, one AMT, one DTP, and a collection of 2210E child
 * loops.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2200E
    {
        //data members
        TRN TRN { get; set; }
        /// <summary>
        /// REF1 to REF7 are seven fixed slots rather than a collection, so an eighth reference has
        /// nowhere to go.
        /// </summary>
        REF REF1 { get; set; }
        REF REF2 { get; set; }
        REF REF3 { get; set; }
        REF REF4 { get; set; }
        REF REF5 { get; set; }
        REF REF6 { get; set; }
        REF REF7 { get; set; }
        AMT AMT { get; set; }
        DTP DTP { get; set; }
        X12Collection<LOOP_276_2210E> LOOP_2210E { get; set; }

        //XML output
        string XML { get; }
    }
}
