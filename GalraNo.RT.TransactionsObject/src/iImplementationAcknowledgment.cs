/*
 * Contract for a 999 acknowledgment: ST and SE objects around AK1, a collection of 2000 loops and
 * AK9, plus collected errors, an Exists flag, raw X12 text and XML.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iImplementationAcknowledgment
    {
        //data members
        ST ST { get; set; }
        AK1 AK1 { get; set; }
        X12Collection<LOOP_999_2000> Loop_2000 { get; set; }
        AK9 AK9 { get; set; }
        SE SE { get; set; }
        X12Collection<X12Error> X12Errors { get; set; }
        bool Exists { get; set; }
        string X12 { get; set; }

        //XML output
        string XML { get; }
    }
}
