/*
 * A batch that is itself a collection of ViewReferralRequest items and also carries ISA, GS, GE
 * and IEA segments plus metadata strings. XML writes the four segments first, then the transaction
 * ID, date and time, then the inherited collection XML for the contained items, all inside
 * VIEW_REFERRAL_REQUEST_BATCH. The X12 string and BatchId are stored for callers but are not part
 * of the XML output.
 */
using System;
using System.Linq;
using System.Security;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class ViewReferralRequestBatch : X12Collection<ViewReferralRequest>, iViewReferralRequestBatch
    {
        /// <summary>
        /// Every segment is created and every string set empty so XML can read them without null
        /// checks. A segment replaced with null through its setter makes XML throw a
        /// NullReferenceException.
        /// </summary>
        public ViewReferralRequestBatch()
        {
            iSA = new ISA();
            gS = new GS();
            gE = new GE();
            iEA = new IEA();
            x12 = string.Empty;
            rTSTransactionID = string.Empty;
            transactionDate = string.Empty;
            transactionTime = string.Empty;
            batchGuid = Guid.Empty;
        }

        #region Private class variables
        private ISA iSA;
        private GS gS;
        private GE gE;
        private IEA iEA;
        /// <summary>
        /// Neither x12 nor batchGuid is read by XML, so changing them never changes the rendered
        /// batch.
        /// </summary>
        private string x12;
        private string rTSTransactionID;
        private string transactionDate;
        private string transactionTime;
        private Guid batchGuid;
        #endregion
        #region Public Properties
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
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                // Segments are written in ISA, GS, GE, IEA order, so the GE and IEA elements come
                // before the contained items in the output, not after them.
                StringBuilder xmlString = new StringBuilder("<VIEW_REFERRAL_REQUEST_BATCH>");
                if (!String.IsNullOrEmpty(iSA.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "ISA", iSA.XML); }
                if (!String.IsNullOrEmpty(gS.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "GS", gS.XML); }
                if (!String.IsNullOrEmpty(gE.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "GE", gE.XML); }
                if (!String.IsNullOrEmpty(iEA.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "IEA", iEA.XML); }
                // Metadata strings are escaped and skipped when null or empty. For example, a
                // TransactionTime of "10:30" is written unchanged as
                // <TRANSACTION_TIME>10:30</TRANSACTION_TIME>.
                if (!String.IsNullOrEmpty(rTSTransactionID))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "RTS_TRANSACTION_ID", SecurityElement.Escape(rTSTransactionID)); }
                if (!String.IsNullOrEmpty(transactionDate))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_DATE", SecurityElement.Escape(transactionDate)); }
                if (!String.IsNullOrEmpty(transactionTime))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TIME", SecurityElement.Escape(transactionTime)); }
                // base.XML supplies the rendering of the contained ViewReferralRequest items. It
                // is appended without a non-empty check, so whatever it returns, including
                // nothing, lands just before the closing tag.
                xmlString.Append(base.XML);
                xmlString.Append("</VIEW_REFERRAL_REQUEST_BATCH>");
                return xmlString.ToString();
            }
        }
        #endregion
    }
}
