/*
 * Like iLOOP_270_2110C without the two AMT slots: one EQ, an III collection, one REF and one DTP.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2110D
    {
        //data members
        EQ EQ { get; set; }
        X12Collection<III> III { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
