/*
 * Groups claim status requests into a batch that carries the envelope segments ISA, GS, GE and
 * IEA; the requests themselves live in the inherited collection. The XML getter writes each
 * envelope segment and the id, date and time strings only when they are non-empty, then appends
 * the collection's own XML for the contained requests. X12, BatchId, SendBatchAsRealTime and
 * TransactionGUID are held for callers but are not written into that XML.
 */
using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    public class ClaimStatusRequestBatch : X12Collection<ClaimStatusRequest>, iClaimStatusRequestBatch
    {
        #region Private Members

        private ISA     iSA                 = new ISA();
        private GS      gS                  = new GS();
        private GE      gE                  = new GE();
        private IEA     iEA                 = new IEA();
        private String  x12                 = String.Empty;
        /// <summary>
        /// These three strings are appended to the XML verbatim, without escaping, so they must not
        /// contain XML markup characters such as &lt; or &amp;.
        /// </summary>
        private string  rTSTransactionID    = String.Empty;
        private string  transactionDate     = String.Empty;
        private string  transactionTime     = String.Empty;

        #endregion

        #region Poublic Members

        /// <summary>
        /// Marked NonSerialized, so binary serialization skips this field; the XML getter does not
        /// write it either, so it lives only on the in-memory object.
        /// </summary>
        [NonSerialized]
        public bool SendBatchAsRealTime;                                     //Identifes the batch as a realtime request

        [NonSerialized]
        public string TransactionGUID       = String.Empty;

        #endregion


        #region Properties

        public ISA ISA
        {
            get { return iSA; }
            set { iSA = value; }
        }

        public GS GS
        {
            get { return gS; }
            set { gS = value;  }
        }

        public GE GE
        {
            get { return gE; }
            set { gE = value; }
        }
        public IEA IEA
        {
            get { return iEA; }
            set { iEA = value;  }
        }

        public string X12
        {
            get { return x12; }
            set { x12 = value;  }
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

        private Guid batchGuid = Guid.Empty;

        public Guid BatchId
        {
            get { return batchGuid; }
            set { batchGuid = value;  }
        }


        public override string XML
        {
            get
            {
                System.Text.StringBuilder returnValue = new System.Text.StringBuilder(@"<CLAIM_STATUS_REQUEST_BATCH>");

                // The closing segments GE and IEA are written right after ISA and GS, before any
                // request, and each one gets its own element only when its XML is non-empty.
                if (!String.IsNullOrEmpty(iSA.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ISA", iSA.XML);
                if (!String.IsNullOrEmpty(gS.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "GS", gS.XML);
                if (!String.IsNullOrEmpty(gE.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "GE", gE.XML);
                if (!String.IsNullOrEmpty(iEA.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "IEA", iEA.XML);

                if (!String.IsNullOrEmpty(rTSTransactionID))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "RTS_TRANSACTION_ID", rTSTransactionID);
                if (!String.IsNullOrEmpty(transactionDate))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "TRANSACTION_DATE", transactionDate);
                if (!String.IsNullOrEmpty(transactionTime))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "TRANSACTION_TIME", transactionTime);

                // base.XML supplies the contained ClaimStatusRequest items, so they follow the
                // envelope and id fields inside the batch element.
                returnValue.Append(base.XML);
                returnValue.Append(@"</CLAIM_STATUS_REQUEST_BATCH>");

                return returnValue.ToString();
            }
        }

        #endregion
    }
}
