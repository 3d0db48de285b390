/*
 * Holds a batch of EnrolmentAndMaintenance items with ISA, GS, GE and IEA segment objects and
 * tracking strings, and renders them as one XML string each time XML is read. The constructor
 * fills every field, because XML calls .XML on each segment with no null check. This batch has no
 * batch id, transaction GUID or acknowledgment objects. It writes its segments, then the id, date
 * and time, then the items.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// COM sees the class only through iEnrolmentAndMaintenanceBatch and its other interfaces,
    /// because no class interface is generated.
    /// </summary>
    [Serializable()]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class EnrolmentAndMaintenanceBatch : X12Collection<EnrolmentAndMaintenance>, iEnrolmentAndMaintenanceBatch
    {
        /// <summary>
        /// The setters replace these objects wholesale. A null in any of them makes XML throw
        /// NullReferenceException.
        /// </summary>
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// Exposed through X12, but XML does not write it.
        /// </summary>
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        /// <summary>
        /// EnrolmentAndMaintenanceBatch
        /// </summary>
        public EnrolmentAndMaintenanceBatch()
        {
            // The non-null defaults are what allow XML to skip null checks on the segments.
            iSA = new ISA();
            gS = new GS();
            gE = new GE();
            iEA = new IEA();
            x12 = String.Empty;
            rTSTransactionID = String.Empty;
            transactionDate = String.Empty;
            transactionTime = String.Empty;
        }

        public ISA ISA
        {
            get { return iSA; }
            // There is no null check, so the next XML read fails if this is set to null.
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

        public override string XML
        {
            get
            {
                // Example: with rTSTransactionID 42, every other field empty and each segment's
                // XML empty, the output is
                // <ENROLMENT_AND_MAINTENANCE_BATCH><RTS_TRANSACTION_ID>42</RTS_TRANSACTION_ID>,
                // then base.XML, then the closing tag.
                StringBuilder sb = new StringBuilder("<ENROLMENT_AND_MAINTENANCE_BATCH>");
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
                // Tracking strings are written unescaped, so any < or & in them passes into the
                // output unchanged.
                if (!String.IsNullOrEmpty(rTSTransactionID))
                {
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
                // The items from base.XML always follow every segment and tracking element.
                sb.Append(base.XML);
                sb.Append("</ENROLMENT_AND_MAINTENANCE_BATCH>");
                return sb.ToString();
            }
        }
    }
}
