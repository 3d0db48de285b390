/*
 * Contract for a record that holds a loop identifier code and a segment name, plus a get-only XML
 * string.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iLE
    {
        //data members
        string LoopIdentifierCode { get; set; }
        string SegmentName { get; set; }

        //XML output
        string XML { get; }
    }
}
