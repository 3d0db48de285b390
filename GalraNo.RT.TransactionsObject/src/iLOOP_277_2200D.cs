/*
 * A 277 2200D loop: one TRN, an STC collection, six REF slots, one DTP, and a collection of 2220D
 * child loops.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2200D
    {
        //data members
        TRN TRN { get; set; }
        X12Collection<STC> STC { get; set; }
        /// <summary>
        /// REF1 to REF6 are fixed slots rather than a collection.
        /// </summary>
        REF REF1 { get; set; }
        REF REF2 { get; set; }
        REF REF3 { get; set; }
        REF REF4 { get; set; }
        REF REF5 { get; set; }
        REF REF6 { get; set; }
        DTP DTP { get; set; }
        X12Collection<LOOP_277_2220D> LOOP_2220D { get; set; }

        //XML output
        string XML { get; }
    }
}
