/*
 * A 277 2220D loop: one SVC, a single STC plus an STC collection, one REF and one DTP.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_277_2220D
    {
        //data members
        SVC SVC { get; set; }
        STC STC { get; set; }
        X12Collection<STC> STC_Collection { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
