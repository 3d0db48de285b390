/*
 * A 270 2110C loop: one EQ, two AMT slots, an III collection, one REF and one DTP, plus XML.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2110C
    {
        //data members
        EQ EQ { get; set; }
        AMT AMT { get; set; }
        /// <summary>
        /// AMT2 is a second fixed slot of the same AMT type, not a collection.
        /// </summary>
        AMT AMT2 { get; set; }
        X12Collection<III> III { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
