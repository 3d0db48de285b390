/*
 * Contract for one data element error record: its position, reference number, error code, a copy
 * of the bad data, and an XML string.
 */
using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    public interface iIK4
    {
        //data members
        C030 PositionInSegment { get; set; }
        string DataElementReferenceNumber { get; set; }
        string ImplementationDataElementSyntaxErrorCode { get; set; }
        string CopyOfBadDataElement { get; set; }

        //XML output
        string XML { get; }
    }
}
