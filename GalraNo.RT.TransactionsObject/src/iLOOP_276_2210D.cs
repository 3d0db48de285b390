/*
 * A 276 2210D loop holding single SVC, REF and DTP objects, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2210D
    {
        //data members
        SVC SVC { get; set; }
        REF REF { get; set; }
        DTP DTP { get; set; }

        //XML output
        string XML { get; }
    }
}
