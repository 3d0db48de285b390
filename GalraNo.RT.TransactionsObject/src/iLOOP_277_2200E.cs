/*
 * A 277 2200E loop: one TRN, a single STC together with an STC collection, six fixed REF slots,
 * and one DTP.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2200E
    {
        //data members
        TRN TRN { get; set; }
        STC STC { get; set; }
        /// <summary>
        /// STC_Collection holds the same type as the single STC above it, so a status record can be
        /// stored in either place.
        /// </summary>
        X12Collection<STC> STC_Collection { get; set; }
        REF REF1 { get; set; }
        REF REF2 { get; set; }
        REF REF3 { get; set; }
        REF REF4 { get; set; }
        REF REF5 { get; set; }
        REF REF6 { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
