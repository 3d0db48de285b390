/*
 * Holds a single NM1 object for the 276 2000C level, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_276_2100C
    {
        //data members
        NM1 NM1 { get; set; }

        //XML output
        string XML { get; }
    }
}
