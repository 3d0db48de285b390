/*
 * Holds a batch of EligibilityRequest items with ISA, GS, GE and IEA segment objects and tracking
 * strings, and renders them as one XML string each time XML is read. The constructor gives every
 * field a non-null starting value, which XML needs because it reads each segment's XML without
 * checking for null. Unlike the response batches, it has no TA1 or TA3 objects. It also has two
 * public fields that serialization skips.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// EligibilityRequestBatch
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class EligibilityRequestBatch : X12Collection<EligibilityRequest>, iEligibilityRequestBatch
    {
        /// <summary>
        /// The setters swap these segment objects as whole objects. Assigning null to any of them
        /// makes XML throw NullReferenceException.
        /// </summary>
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// x12 is stored and exposed through X12, but XML never writes it.
        /// </summary>
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// Serializers that honour [NonSerialized] skip TransactionGUID and SendBatchAsRealTime, so
        /// a deserialized batch has default values in them instead of the ones set before
        /// serializing.
        /// </summary>
        [NonSerialized()]
        public string TransactionGUID;
        [NonSerialized()]
        public bool SendBatchAsRealTime;
        /// <summary>
        /// batchGuid is exposed as BatchId, but it is not part of the XML output.
        /// </summary>
        private Guid batchGuid;
        /// <summary>
        /// EligibilityRequestBatch
        /// </summary>
        public EligibilityRequestBatch()
        {
            // Non-null defaults let XML read iSA.XML and the others directly. A segment with empty
            // XML then just adds no tag.
            iSA = new ISA();
            gS = new GS();
            gE = new GE();
            iEA = new IEA();
            x12 = String.Empty;
            rTSTransactionID = String.Empty;
            transactionDate = String.Empty;
            transactionTime = String.Empty;
            TransactionGUID = String.Empty;
            // SendBatchAsRealTime starts false. Nothing in this class reads it.
            SendBatchAsRealTime = false;
            batchGuid = Guid.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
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
                // and TRANSACTION_TIME, then the items. Empty or null content drops its element
                // altogether.
                StringBuilder sb = new StringBuilder("<ELIGIBILITY_REQUEST_BATCH>");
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
                    // Tracking values are written as stored, with no escaping, so an id 7<8
                    // appears in the output as 7<8.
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
                // base.XML adds the EligibilityRequest items inside the batch element, after every
                // header element.
                sb.Append(base.XML);
                sb.Append("</ELIGIBILITY_REQUEST_BATCH>");
                return sb.ToString();
            }
        }
    }
}
