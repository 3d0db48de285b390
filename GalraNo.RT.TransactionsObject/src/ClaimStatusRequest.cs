using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    ///<summary>
    /// The ClaimStatusRequest transaction object is to hold the claim status request information form the X12 276 transaction object
    /// clearinghouse submittion.
    /// a naming systax is mirrored from the 278 transaction object for consistancy.
    /// 
    /// ClaimStatusRequest
    /// ISA
    /// GS
    /// ST - Transaction Set Header - Data specified to facilitate the processing of the X12 Interchange control structures
    /// BHT - Beginning of Hierarchical Transaction - To identify this as a submission request
    /// HL - INFORMATION SOURCE LEVEL 
    /// NM1 - PAYER NAME
    /// HL - INFORMATION RECIEVER LEVEL
    /// NM1 - BILLING PROVIDER NAME
    /// NM1 - SERVICE PROVIDER
    /// HL - SUBSCRIBER LEVEL
    /// NM1 - SUBSCRIBER
    /// TRN - CLAIM ID
    /// REF - BILLING PROVIDER IDENTIFICATION
    /// REF - SERVICE PROVIDER IDENTIFICATON
    /// NM1 - PATIENT NAME
    /// HL - EVENT REQUEST LEVEL
    /// SE - Transaction Set Trailer - This trailer is required because of certain periods
    /// GE
    /// IEA
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class ClaimStatusRequest : X12Item, iClaimStatusRequest
    {
        #region private variables

        /// <summary>
        /// Every part starts non-null, which XML relies on.
        /// </summary>
        private ST sT = new ST();
        private BHT bHT = new BHT();
        private X12Collection<LOOP_276_2000A> loop_2000A = new X12Collection<LOOP_276_2000A>();
        private SE sE = new SE();
        private X12Collection<X12Error> x12Errors = new X12Collection<X12Error>();
        private string ngPayerId = String.Empty;
        private string x12 = String.Empty;
        private Guid transactionGuid = Guid.Empty;

        #endregion

        #region Constructor

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ClaimStatusRequest()
            : base()
        {
        }
        #endregion


        #region Properties


        public ST ST
        {
            get { return sT; }
            set { sT = value; }
        }

        public BHT BHT
        {
            get { return bHT; }
            set { bHT = value; }
        }

        /// <summary>
        /// Each read forces the bounds to 1..99 for the 2000A information source loop.
        /// </summary>
        public X12Collection<LOOP_276_2000A> Loop_2000A
        {
            get
            {
                loop_2000A.MinUse = 1;
                loop_2000A.MaxUse = 99;

                return loop_2000A;
            }
            set { loop_2000A = value; }
        }

        public SE SE
        {
            get { return sE; }
            set { sE = value; }
        }
        
        public X12Collection<X12Error> X12Errors
        {
            get { return x12Errors; }
            set { x12Errors = value; }
        }
        
        public String NgPayerId
        {
            get { return ngPayerId; }
            set { ngPayerId = value; }
        }

        public String X12
        {
            get { return x12; }
            set { x12 = value; }
        }

        public Guid TransactionGuid
        {
            get { return transactionGuid; }
            set { transactionGuid = value;  }
        }

        #endregion

        #region XML Serialization

        /// <summary>
        /// Same layout as EligibilityRequest: header, loops, SE, then errors, payer id and raw X12,
        /// each only when non-empty.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder returnValue = new StringBuilder(@"<CLAIM_STATUS_REQUEST>");

                if (!string.IsNullOrEmpty(sT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ST", sT.XML);
                if (!string.IsNullOrEmpty(bHT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "BHT", bHT.XML);

                if (!string.IsNullOrEmpty(loop_2000A.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_2000A", loop_2000A.XML);

                if (!string.IsNullOrEmpty(sE.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "SE", sE.XML);

                //X12Errors
                if (!string.IsNullOrEmpty(x12Errors.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "X12_ERRORS", x12Errors.XML);

                // The payer id and raw X12 text are written XML-escaped.
                if(!string.IsNullOrEmpty(ngPayerId))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "GALRANO_PAYER_ID", System.Security.SecurityElement.Escape(ngPayerId));

                if(!string.IsNullOrEmpty(x12))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));

                returnValue.Append(@"</CLAIM_STATUS_REQUEST>");

                return returnValue.ToString();
            }
        }

        #endregion

        /// <summary>
        /// This sets only the implementation reference, to the 005010X212 value also used for 278.
        /// It leaves the transaction set code and BHT untouched.
        /// </summary>
        public void SetDefaults()
        {
            sT.ImplementationConventionReference = "005010X212";
        }
    }
}
