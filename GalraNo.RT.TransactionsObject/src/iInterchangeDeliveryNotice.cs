/*
 * Contract for an interchange delivery notice kept as flat strings: service handler, error reason,
 * the original interchange's id, control number, date, time, sender and receiver with qualifiers,
 * references, and action details.
 */
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    public interface iInterchangeDeliveryNotice
    {
        //data members
        string ServiceHandlerQualifier { get; set; }
        string ServiceHandlerId { get; set; }
        string ErrorReasonCode { get; set; }
        string InterchangeSegmentId { get; set; }
        string InterchangeControlNumber { get; set; }
        string InterchangeDate { get; set; }
        string InterchangeTime { get; set; }
        string InterchangeSenderQualifier { get; set; }
        string InterchangeSender { get; set; }
        string InterchangeReceiverQualifier { get; set; }
        string InterchangeReceiver { get; set; }
        string FirstReference { get; set; }
        /// <summary>
        /// FirstReference and SecondReference each have a companion ending in 2, which gives two
        /// string slots per reference.
        /// </summary>
        string FirstReference2 { get; set; }
        string SecondReference { get; set; }
        string SecondReference2 { get; set; }
        string InterchangeActionCode { get; set; }
        string InterchangeActionDate { get; set; }
        string InterchangeActionTime { get; set; }
        /// <summary>
        /// Exists and X12 sit beside the parsed fields, the same pair that
        /// iInterchangeAcknowledgment and iImplementationAcknowledgment declare.
        /// </summary>
        bool Exists { get; set; }
        string X12 { get; set; }

        //XML output
        string XML { get; }
    }
}
