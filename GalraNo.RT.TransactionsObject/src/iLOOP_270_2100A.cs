/*
 * Holds a single NM1 object for the 270 2000A level, plus XML.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_270_2100A
    {
        //data members
        NM1 NM1 { get; set; }

        //XML output
        string XML { get; }
    }
}
