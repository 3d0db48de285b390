/*
 * Carries the fields of an interchange delivery notice as eighteen strings, plus an Exists flag
 * and the raw X12, and renders them as flat XML under an INTERCHANGE_DELIVERY_NOTICE root. Every
 * string starts empty, and the properties pass values straight through with no validation or
 * trimming. Nothing is computed from the fields. The only logic is in the XML getter, which walks
 * the fields in declaration order, emits an element for each one that holds text, and then adds
 * the escaped X12.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class InterchangeDeliveryNotice : X12Item, iInterchangeDeliveryNotice
    {
        /// <summary>
        /// The service handler qualifier and id are stored and serialized independently, so either
        /// can appear in the XML without the other.
        /// </summary>
        string serviceHandlerQualifier;
        string serviceHandlerId;
        /// <summary>
        /// Kept as text like every other field here; no code list is checked, so any value set is
        /// written out unchanged.
        /// </summary>
        string errorReasonCode;
        string interchangeSegmentId;
        string interchangeControlNumber;
        string interchangeDate;
        string interchangeTime;
        /// <summary>
        /// Sender and receiver are each split into a qualifier and a value, and XML writes the
        /// qualifier before the value for each one.
        /// </summary>
        string interchangeSenderQualifier;
        string interchangeSender;
        string interchangeReceiverQualifier;
        string interchangeReceiver;
        /// <summary>
        /// Two reference pairs. Each member of a pair is its own property and tag, and the second
        /// members are serialized as FIRST_REFERENCE_2 and SECOND_REFERENCE_2.
        /// </summary>
        string firstReference;
        string firstReference2;
        string secondReference;
        string secondReference2;
        /// <summary>
        /// The action code has its own date and time, separate from the interchange date and time
        /// above. Neither pair is checked for format.
        /// </summary>
        string interchangeActionCode;
        string interchangeActionDate;
        string interchangeActionTime;
        /// <summary>
        /// Exposed through Exists only; it is not part of the XML output.
        /// </summary>
        bool exists;
        string x12;

        /// <summary>
        /// Sets every string to empty, so XML can test each field with IsNullOrEmpty without any
        /// prior setup, and a new notice renders as the bare root element.
        /// </summary>
        public InterchangeDeliveryNotice()
        {
            // Only these defaults run at construction; SetDefaults is not called here.
            serviceHandlerQualifier = string.Empty;
            serviceHandlerId = string.Empty;
            errorReasonCode = string.Empty;
            interchangeSegmentId = string.Empty;
            interchangeControlNumber = string.Empty;
            interchangeDate = string.Empty;
            interchangeTime = string.Empty;
            interchangeSenderQualifier = string.Empty;
            interchangeSender = string.Empty;
            interchangeReceiverQualifier = string.Empty;
            interchangeReceiver = string.Empty;
            firstReference = string.Empty;
            firstReference2 = string.Empty;
            secondReference = string.Empty;
            secondReference2 = string.Empty;
            interchangeActionCode = string.Empty;
            interchangeActionDate = string.Empty;
            interchangeActionTime = string.Empty;
            exists = false;
            x12 = string.Empty;
        }

        [ComVisible(true)]
        public string ServiceHandlerQualifier
        {
            get { return serviceHandlerQualifier; }
            set { serviceHandlerQualifier = value; }
        }
        [ComVisible(true)]
        public string ServiceHandlerId
        {
            get { return serviceHandlerId; }
            set { serviceHandlerId = value; }
        }
        [ComVisible(true)]
        public string ErrorReasonCode
        {
            get { return errorReasonCode; }
            set { errorReasonCode = value; }
        }
        [ComVisible(true)]
        public string InterchangeSegmentId
        {
            get { return interchangeSegmentId; }
            set { interchangeSegmentId = value; }
        }
        [ComVisible(true)]
        public string InterchangeControlNumber
        {
            get { return interchangeControlNumber; }
            set { interchangeControlNumber = value; }
        }
        [ComVisible(true)]
        public string InterchangeDate
        {
            get { return interchangeDate; }
            set { interchangeDate = value; }
        }
        [ComVisible(true)]
        public string InterchangeTime
        {
            get { return interchangeTime; }
            set { interchangeTime = value; }
        }
        [ComVisible(true)]
        public string InterchangeSenderQualifier
        {
            get { return interchangeSenderQualifier; }
            set { interchangeSenderQualifier = value; }
        }
        [ComVisible(true)]
        public string InterchangeSender
        {
            get { return interchangeSender; }
            set { interchangeSender = value; }
        }
        [ComVisible(true)]
        public string InterchangeReceiverQualifier
        {
            get { return interchangeReceiverQualifier; }
            set { interchangeReceiverQualifier = value; }
        }
        [ComVisible(true)]
        public string InterchangeReceiver
        {
            get { return interchangeReceiver; }
            set { interchangeReceiver = value; }
        }
        [ComVisible(true)]
        public string FirstReference
        {
            get { return firstReference; }
            set { firstReference = value; }
        }
        [ComVisible(true)]
        public string FirstReference2
        {
            get { return firstReference2; }
            set { firstReference2 = value; }
        }
        [ComVisible(true)]
        public string SecondReference
        {
            get { return secondReference; }
            set { secondReference = value; }
        }
        [ComVisible(true)]
        public string SecondReference2
        {
            get { return secondReference2; }
            set { secondReference2 = value; }
        }
        [ComVisible(true)]
        public string InterchangeActionCode
        {
            get { return interchangeActionCode; }
            set { interchangeActionCode = value; }
        }
        [ComVisible(true)]
        public string InterchangeActionDate
        {
            get { return interchangeActionDate; }
            set { interchangeActionDate = value; }
        }
        [ComVisible(true)]
        public string InterchangeActionTime
        {
            get { return interchangeActionTime; }
            set { interchangeActionTime = value; }
        }
        [ComVisible(true)]
        public bool Exists
        {
            get { return exists; }
            set { exists = value; }
        }
        [ComVisible(true)]
        public string X12
        {
            get { return x12; }
            set { x12 = value; }
        }
        public override string XML
        {
            get
            {

                // The order of the checks below fixes the order of the children in the output, and
                // a reader that depends on element positions relies on it. Values are copied as
                // given. For example, an interchange time of "1230" gives
                // <INTERCHANGE_TIME>1230</INTERCHANGE_TIME>, and a time left empty gives no
                // element at all.
                System.Text.StringBuilder x12XMl = new System.Text.StringBuilder("<" + "INTERCHANGE_DELIVERY_NOTICE" + ">");
                if (!string.IsNullOrEmpty(serviceHandlerQualifier))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SERVICE_HANDLER_QUALIFIER", serviceHandlerQualifier);
                if (!string.IsNullOrEmpty(serviceHandlerId))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SERVICE_HANDLER_ID", serviceHandlerId);
                if (!string.IsNullOrEmpty(errorReasonCode))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "ERROR_REASON_CODE", errorReasonCode);
                if (!string.IsNullOrEmpty(interchangeSegmentId))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_SEGMENT_ID", interchangeSegmentId);
                if (!string.IsNullOrEmpty(interchangeControlNumber))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_CONTROL_NUMBER", interchangeControlNumber);
                if (!string.IsNullOrEmpty(interchangeDate))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_DATE", interchangeDate);
                if (!string.IsNullOrEmpty(interchangeTime))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_TIME", interchangeTime);
                if (!string.IsNullOrEmpty(interchangeSenderQualifier))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_SENDER_QUALIFIER", interchangeSenderQualifier);
                if (!string.IsNullOrEmpty(interchangeSender))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_SENDER", interchangeSender);
                if (!string.IsNullOrEmpty(interchangeReceiverQualifier))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_RECEIVER_QUALIFIER", interchangeReceiverQualifier);
                if (!string.IsNullOrEmpty(interchangeReceiver))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_RECEIVER", interchangeReceiver);
                // The reference fields follow the sender and receiver block and come before the
                // action fields, in the same order as they are declared.
                if (!string.IsNullOrEmpty(firstReference))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "FIRST_REFERENCE", firstReference);
                if (!string.IsNullOrEmpty(firstReference2))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "FIRST_REFERENCE_2", firstReference2);
                if (!string.IsNullOrEmpty(secondReference))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SECOND_REFERENCE", secondReference);
                if (!string.IsNullOrEmpty(secondReference2))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "SECOND_REFERENCE_2", secondReference2);
                // The action fields are written last among the plain fields, just before the X12
                // text.
                if (!string.IsNullOrEmpty(interchangeActionCode))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_ACTION_CODE", interchangeActionCode);
                if (!string.IsNullOrEmpty(interchangeActionDate))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_ACTION_DATE", interchangeActionDate);
                if (!string.IsNullOrEmpty(interchangeActionTime))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_ACTION_TIME", interchangeActionTime);
                // Values are inserted without escaping, so markup characters in any field end up
                // in the result as they are; only the raw X12 is XML-escaped.
                if (!string.IsNullOrEmpty(x12))
                    x12XMl.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12", System.Security.SecurityElement.Escape(x12));
                // The root is closed even when no field was written, so an empty notice yields the
                // start tag directly followed by the end tag.
                x12XMl.Append("</" + "INTERCHANGE_DELIVERY_NOTICE" + ">");
                return x12XMl.ToString();
            }
        }
        /// <summary>
        /// Has no body, and the constructor does not call it, so nothing is defaulted beyond the
        /// empty strings set there.
        /// </summary>
        public void SetDefaults()
        {
        }
    }
}
