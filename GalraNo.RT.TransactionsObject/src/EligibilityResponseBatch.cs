/*
 * Holds a batch of EligibilityResponse items along with ISA, GS, GE and IEA segment objects, TA1
 * and TA3 objects, the raw X12 text and tracking values, and renders them as one XML string. The
 * constructor starts every field non-null, and XML depends on that because it calls .XML on each
 * segment unchecked. Each read of XML walks the fields in a fixed order and then appends the
 * collection's items. Of the batches here, only this one writes its transaction GUID string into
 * the XML.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterfaceType.None together with ComVisible exposes the class to COM only through
    /// iEligibilityResponseBatch and its other interfaces. The [Serializable] attribute requires
    /// every field type to be serializable.
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class EligibilityResponseBatch : X12Collection<EligibilityResponse>, iEligibilityResponseBatch
    {
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// These are written under the tags TA1 and TA3, whatever their class names.
        /// </summary>
        private InterchangeAcknowledgment interchangeAcknowledgment;
        private InterchangeDeliveryNotice interchangeDeliveryNotice;
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// transactionGUID is a string and is written as TRANSACTION_GUID. batchGuid, a Guid, is
        /// exposed as BatchId but is never written.
        /// </summary>
        private string transactionGUID;
        private Guid batchGuid;
        /// <summary>
        /// EligibilityResponseBatch
        /// </summary>
        public EligibilityResponseBatch()
        {
            // Fresh segment objects keep XML from hitting null. When a segment's XML is empty, its
            // tag is simply omitted.
            iSA = new ISA();
            gS = new GS();
            gE = new GE();
            iEA = new IEA();
            interchangeAcknowledgment = new InterchangeAcknowledgment();
            interchangeDeliveryNotice = new InterchangeDeliveryNotice();
            x12 = String.Empty;
            rTSTransactionID = String.Empty;
            transactionDate = String.Empty;
            transactionTime = String.Empty;
            transactionGUID = String.Empty;
            // Guid.Empty is the batch id until BatchId is set.
            batchGuid = Guid.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
            // Setters accept null without a check, and a null segment makes the next XML read
            // throw NullReferenceException.
            set { iSA = value; }
        }

        public GS GS
        {
            get { return gS; }
            set { gS = value; }
        }

        public GE GE
        {
            get { return gE; }
            set { gE = value; }
        }

        public IEA IEA
        {
            get { return iEA; }
            set { iEA = value; }
        }

        public InterchangeAcknowledgment InterchangeAcknowledgment
        {
            get { return interchangeAcknowledgment; }
            set { interchangeAcknowledgment = value; }
        }

        public InterchangeDeliveryNotice InterchangeDeliveryNotice
        {
            get { return interchangeDeliveryNotice; }
            set { interchangeDeliveryNotice = value; }
        }

        public string X12
        {
            get { return x12; }
            set { x12 = value; }
        }

        public string RTSTransactionID
        {
            get { return rTSTransactionID; }
            set { rTSTransactionID = value; }
        }

        public string TransactionDate
        {
            get { return transactionDate; }
            set { transactionDate = value; }
        }

        public string TransactionTime
        {
            get { return transactionTime; }
            set { transactionTime = value; }
        }

        public string TransactionGUID
        {
            get { return transactionGUID; }
            set { transactionGUID = value; }
        }

        public Guid BatchId
        {
            get { return batchGuid; }
            set { batchGuid = value; }
        }

        public override string XML
        {
            get
            {
                // Output order: ISA, GS, GE, IEA, TA1, TA3, X12, RTS_TRANSACTION_ID,
                // TRANSACTION_DATE, TRANSACTION_TIME, TRANSACTION_GUID, then the items. An element
                // is skipped when its content is null or empty.
                StringBuilder sb = new StringBuilder("<ELIGIBILITY_RESPONSE_BATCH>");
                if (!String.IsNullOrEmpty(iSA.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "ISA", iSA.XML);
                }
                if (!String.IsNullOrEmpty(gS.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "GS", gS.XML);
                }
                if (!String.IsNullOrEmpty(gE.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "GE", gE.XML);
                }
                if (!String.IsNullOrEmpty(iEA.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "IEA", iEA.XML);
                }
                if (!String.IsNullOrEmpty(interchangeAcknowledgment.XML))
                {
                    // Acknowledgment XML goes in unescaped, as child markup, the same way as the
                    // segments.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA1", interchangeAcknowledgment.XML);
                }
                if (!String.IsNullOrEmpty(interchangeDeliveryNotice.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA3", interchangeDeliveryNotice.XML);
                }
                if (!String.IsNullOrEmpty(x12))
                {
                    // Only the X12 text is escaped here, so a raw string containing & becomes
                    // &amp;.
                    sb.AppendFormat("<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));
                }
                if (!String.IsNullOrEmpty(rTSTransactionID))
                {
                    // The id, date, time and GUID strings are inserted without escaping. A value
                    // like A&B therefore goes into the output as A&B.
                    sb.AppendFormat("<{0}>{1}</{0}>", "RTS_TRANSACTION_ID", rTSTransactionID);
                }
                if (!String.IsNullOrEmpty(transactionDate))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_DATE", transactionDate);
                }
                if (!String.IsNullOrEmpty(transactionTime))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TIME", transactionTime);
                }
                if (!String.IsNullOrEmpty(transactionGUID))
                {
                    // This is the last header element, so it lands directly before the items.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_GUID", transactionGUID);
                }
                // base.XML appends the EligibilityResponse items after every header element, just
                // before the closing tag.
                sb.Append(base.XML);
                sb.Append("</ELIGIBILITY_RESPONSE_BATCH>");
                return sb.ToString();
            }
        }
    }
}
