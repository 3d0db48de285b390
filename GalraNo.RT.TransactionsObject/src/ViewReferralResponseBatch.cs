/*
 * Holds a batch of ViewReferralResponse items with ISA, GS, GE and IEA segment objects, TA1 and
 * TA3 objects, the raw X12 text and tracking values, and renders them as one XML string. The
 * constructor gives every field a non-null value, and XML needs that because it reads each
 * segment's XML without a null check. XML emits the header elements in a fixed order and then
 * appends the collection's items. The transaction GUID string and the batch id are exposed as
 * properties but are not written.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// No class interface is generated, so COM clients use iViewReferralResponseBatch and the other
    /// implemented interfaces.
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ViewReferralResponseBatch : X12Collection<ViewReferralResponse>, iViewReferralResponseBatch
    {
        /// <summary>
        /// The setters replace these objects wholesale, and a null in any of them makes XML throw
        /// NullReferenceException.
        /// </summary>
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// These are written under the tags TA1 and TA3.
        /// </summary>
        private InterchangeAcknowledgment interchangeAcknowledgment;
        private InterchangeDeliveryNotice interchangeDeliveryNotice;
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// Neither transactionGUID nor batchGuid is part of the XML output.
        /// </summary>
        private string transactionGUID;
        private Guid batchGuid;
        /// <summary>
        /// ViewReferralResponseBatch
        /// </summary>
        public ViewReferralResponseBatch()
        {
            // Fresh objects let XML dereference each segment without a check. Empty segment XML
            // just produces no tag.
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
            // The batch id stays Guid.Empty until BatchId is set.
            batchGuid = Guid.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
            // There is no null guard, so assigning null here breaks the next XML read.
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
                // Order: ISA, GS, GE, IEA, TA1, TA3, X12, RTS_TRANSACTION_ID, TRANSACTION_DATE,
                // TRANSACTION_TIME, then the items. Each element is written only when its content
                // is non-empty.
                StringBuilder sb = new StringBuilder("<VIEW_REFERRAL_RESPONSE_BATCH>");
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
                    // Acknowledgment XML goes in as child markup, without escaping.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA1", interchangeAcknowledgment.XML);
                }
                if (!String.IsNullOrEmpty(interchangeDeliveryNotice.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA3", interchangeDeliveryNotice.XML);
                }
                if (!String.IsNullOrEmpty(x12))
                {
                    // SecurityElement.Escape turns <, >, &, " and ' into entities, so X12 text 1<2
                    // is written as 1&lt;2.
                    sb.AppendFormat("<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));
                }
                if (!String.IsNullOrEmpty(rTSTransactionID))
                {
                    // The id, date and time are written unescaped, so any & or < in them passes
                    // through unchanged.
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
                // base.XML adds the ViewReferralResponse items after every header element and
                // before the closing tag.
                sb.Append(base.XML);
                sb.Append("</VIEW_REFERRAL_RESPONSE_BATCH>");
                return sb.ToString();
            }
        }
    }
}
