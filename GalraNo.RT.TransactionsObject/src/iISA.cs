/*
 * Contract for the interchange header as sixteen settable strings: authorization and security
 * pairs, sender and receiver ids with their qualifiers, date, time, control values and separator,
 * plus a get-only XML string.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iISA
    {
        //data members
        string AuthorizationInformationQualifier { get; set; }
        string AuthorizationInformation { get; set; }
        string SecurityInformationQualifier { get; set; }
        string SecurityInformation { get; set; }
        string InterchangeIdQualifier { get; set; }
        string InterchangeSenderId { get; set; }
        /// <summary>
        /// The qualifier ending in 2 is declared just before the receiver id, while the unnumbered
        /// qualifier comes before the sender id.
        /// </summary>
        string InterchangeIdQualifier2 { get; set; }
        string InterchangeReceiverId { get; set; }
        string InterchangeDate { get; set; }
        string InterchangeTime { get; set; }
        string InterchangeControlStandardsIdentifier { get; set; }
        string InterchangeControlVersionNumber { get; set; }
        string InterchangeControlNumber { get; set; }
        string AcknowledgmentRequested { get; set; }
        string UsageIndication { get; set; }
        /// <summary>
        /// The separator is held as a string rather than a char, so its type does not limit its
        /// length.
        /// </summary>
        string ComponentElementSeparator { get; set; }

        //XML output
        string XML { get; }
        
    }
}
