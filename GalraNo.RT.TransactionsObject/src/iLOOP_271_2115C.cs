/*
 * Wraps a single III object for a 271 2115C loop, plus XML.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_271_2115C
    {
        //data members
        III III { get; set; }

        //XML output
        string XML { get; }
    }
}
