/*
 * Holds a batch of NewReferralRequest items with ISA, GS, GE and IEA segment objects, tracking
 * strings and a batch id, and renders them as one XML string on each read of XML. The constructor
 * gives every field a non-null value, because XML reads each segment's XML without a null check.
 * Only the segments and the id, date and time reach the XML, followed by the items from the base
 * collection.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterfaceType.None means COM clients bind through iNewReferralRequestBatch and the
    /// other implemented interfaces, not through a generated class interface.
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class NewReferralRequestBatch : X12Collection<NewReferralRequest>, iNewReferralRequestBatch
    {
        /// <summary>
        /// The setters swap these objects wholesale. Assigning null to any of them makes XML throw
        /// NullReferenceException.
        /// </summary>
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// x12 is held and exposed but left out of XML.
        /// </summary>
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// batchGuid starts as Guid.Empty and is exposed as BatchId. XML does not include it.
        /// </summary>
        private Guid batchGuid;
        /// <summary>
        /// NewReferralRequestBatch
        /// </summary>
        public NewReferralRequestBatch()
        {
            // Fresh segment objects let XML call .XML unconditionally. An empty segment simply
            // adds no tag.
            iSA = new ISA();
            gS = new GS();
            gE = new GE();
            iEA = new IEA();
            x12 = String.Empty;
            rTSTransactionID = String.Empty;
            transactionDate = String.Empty;
            transactionTime = String.Empty;
            batchGuid = Guid.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
            // No validation: a null segment assigned here breaks the next XML read.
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

        public Guid BatchId
        {
            get { return batchGuid; }
            set { batchGuid = value; }
        }

        public override string XML
        {
            get
            {
                // The order is fixed: ISA, GS, GE, IEA, then RTS_TRANSACTION_ID, TRANSACTION_DATE
                // and TRANSACTION_TIME, then the items. A null or empty value omits its element.
                StringBuilder sb = new StringBuilder("<NEW_REFERRAL_REQUEST_BATCH>");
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
                if (!String.IsNullOrEmpty(rTSTransactionID))
                {
                    // The value is inserted unescaped. An id such as A<B goes into the output as
                    // A<B.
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
                // base.XML appends the NewReferralRequest items inside the batch element.
                sb.Append(base.XML);
                sb.Append("</NEW_REFERRAL_REQUEST_BATCH>");
                return sb.ToString();
            }
        }
    }
}
