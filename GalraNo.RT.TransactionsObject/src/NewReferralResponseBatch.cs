/*
 * Holds a batch of NewReferralResponse items with ISA, GS, GE and IEA segment objects, TA1 and TA3
 * objects, the raw X12 text and tracking values, and renders them as one XML string. The
 * constructor starts every field non-null, and XML relies on that because it reads each segment's
 * XML unchecked. Each XML read walks the fields in a fixed order and appends the collection's
 * items last. The transaction GUID string and the batch id are kept as properties but never appear
 * in the XML.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Serializable and COM-visible. COM callers see only the implemented interfaces, such as
    /// iNewReferralResponseBatch.
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class NewReferralResponseBatch : X12Collection<NewReferralResponse>, iNewReferralResponseBatch
    {
        /// <summary>
        /// These objects are replaced wholesale by the setters. A null in any of them makes XML
        /// throw NullReferenceException.
        /// </summary>
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// Rendered under the tags TA1 and TA3.
        /// </summary>
        private InterchangeAcknowledgment interchangeAcknowledgment;
        private InterchangeDeliveryNotice interchangeDeliveryNotice;
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// transactionGUID and batchGuid are exposed through properties only, and XML writes
        /// neither.
        /// </summary>
        private string transactionGUID;
        private Guid batchGuid;
        /// <summary>
        /// NewReferralResponseBatch
        /// </summary>
        public NewReferralResponseBatch()
        {
            // Non-null defaults spare XML any null checks. A segment with empty XML adds no tag.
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
            // Guid.Empty holds the batch id until BatchId is assigned.
            batchGuid = Guid.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
            // The setter accepts null, and the next XML read would then throw.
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
                // TRANSACTION_DATE, TRANSACTION_TIME, then the items. Null or empty content drops
                // its element.
                StringBuilder sb = new StringBuilder("<NEW_REFERRAL_RESPONSE_BATCH>");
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
                    // Acknowledgment XML is embedded unescaped, as child markup.
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA1", interchangeAcknowledgment.XML);
                }
                if (!String.IsNullOrEmpty(interchangeDeliveryNotice.XML))
                {
                    sb.AppendFormat("<{0}>{1}</{0}>", "TA3", interchangeDeliveryNotice.XML);
                }
                if (!String.IsNullOrEmpty(x12))
                {
                    // Escaping keeps raw X12 text from breaking the markup: A>B is written as
                    // A&gt;B.
                    sb.AppendFormat("<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));
                }
                if (!String.IsNullOrEmpty(rTSTransactionID))
                {
                    // The tracking values are not escaped, so an id like A&B is written exactly as
                    // stored.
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
                // The items come after all header elements, immediately before the closing tag.
                sb.Append(base.XML);
                sb.Append("</NEW_REFERRAL_RESPONSE_BATCH>");
                return sb.ToString();
            }
        }
    }
}
