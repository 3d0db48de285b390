/*
 * Contract for an interchange acknowledgment: control number, date, time, acknowledgment code and
 * note code as strings, an Exists flag, the raw X12 text, and a get-only XML string.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iInterchangeAcknowledgment
    {
        //data members
        string InterchangeControlNumber { get; set; }
        string InterchangeDate { get; set; }
        string InterchangeTime { get; set; }
        string InterchangeAcknowledgmentCode { get; set; }
        string InterchangeNoteCode { get; set; }
        bool Exists { get; set; }
        string X12 { get; set; }

        //XML output
        string XML { get; }
    }
}
