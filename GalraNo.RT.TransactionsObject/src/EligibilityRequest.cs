/*
 * Holds one eligibility benefit inquiry: its ST header, BHT, a collection of 2000A loops, the SE
 * trailer, parse errors, and the raw X12 text with a payer id. The constructor calls SetDefaults,
 * so each new object already carries the transaction set code, the implementation convention and
 * the hierarchy structure code before callers fill in the rest. The XML getter emits the header,
 * loops, trailer and errors, then the payer id and raw text, each only when non-empty.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ELIGIBILITY BENEFIT REQUEST
    /// ISA
    /// GS
    /// ST - Transaction Set Header - 
    /// BHT - Beginning of Hierarchical Transaction - To identify this as an inquiry or a response
    /// HL - INFORMATION SOURCE LEVEL 
    /// NM1 - PAYER NAME
    /// HL - INFORMATION RECIEVER LEVEL
    /// NM1 - PROVIDER NAME
    /// HL - SUBSCRIBER LEVEL
    /// NM1 - PATIENT DETAILS
    /// NM1 - SUBSCRIBER DETAILS
    /// DMG - OPTIONAL Subscriber Demographic information
    /// SE - Transaction Set Trailer
    /// GE
    /// IEA
    /// </summary>
    [Serializable()]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class EligibilityRequest : X12Item, iEligibilityRequest
    {
        #region private variables

        private ST                          sT              = new ST();
        private BHT                         bHT             = new BHT();
        private X12Collection<LOOP_270_2000A> loop_2000A        = new X12Collection<LOOP_270_2000A>();
        private SE                          sE              = new SE();
        /// <summary>
        /// Collects X12Error items, which are serialized under X12_ERRORS after the trailer.
        /// </summary>
        private X12Collection<X12Error>     x12Errors       = new X12Collection<X12Error>();
        private string                      ngPayerId       = String.Empty;
        private string                      x12             = String.Empty;
        /// <summary>
        /// Kept alongside the payer id and X12 text, but the XML getter does not write it.
        /// </summary>
        private Guid                        transactionGuid = Guid.Empty;

        #endregion
    
        #region Constructor

        public EligibilityRequest():base()     
        {
            // Runs after base() and after the field initializers, so the ST and BHT instances it
            // writes to already exist; replacing ST or BHT through the setters later discards
            // these defaults.
            SetDefaults();
        }

        #endregion
        
        #region Properties

        public ST ST
        {
            get { return sT; }
            set { sT = value;  }
        }
        
        public BHT BHT
        {
            get { return bHT; }
            set { bHT = value;  }
        }

        public X12Collection<LOOP_270_2000A> Loop_2000A
        {
            get 
            {
                // The bounds of 1 to 99 are stamped on every read, so a collection assigned
                // through the setter also receives them the next time this getter is used.
                loop_2000A.MinUse = 1;
                loop_2000A.MaxUse = 99;

                return loop_2000A; 
            }
            set { loop_2000A = value;  }
        }

        public SE SE
        {
            get { return sE; }
            set { sE = value;  }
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
            set { transactionGuid = value; }
        }

        #endregion

        #region XML serialization

        public override string XML
        {
            get 
            {
                StringBuilder returnValue = new StringBuilder(@"<ELIGIBILITY_REQUEST>");
                
                //HEADER BLOCK
                if (!string.IsNullOrEmpty(sT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ST", sT.XML);
                if (!string.IsNullOrEmpty(bHT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "BHT", bHT.XML);

                // The loop collection sits between BHT and SE, following the segment order of the
                // transaction.
                if (!string.IsNullOrEmpty(loop_2000A.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_2000A", loop_2000A.XML);
                
                //FOOTER BLOCK
                if (!string.IsNullOrEmpty(sE.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "SE", sE.XML);

                //X12Errors
                if (!string.IsNullOrEmpty(x12Errors.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "X12_ERRORS", x12Errors.XML);

                // The payer id is written unescaped; the raw X12 text is escaped.
                if (!String.IsNullOrEmpty(ngPayerId))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "GALRANO_PAYER_ID", ngPayerId);

                // Escaping turns characters such as <, > and & in the raw X12 text into entities,
                // which keeps the output parseable.
                if (!String.IsNullOrEmpty(x12))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));


                returnValue.Append(@"</ELIGIBILITY_REQUEST>");

                return returnValue.ToString();
            }
        }        
        #endregion

        #region Default

        public void SetDefaults()
        {
            // These assignments overwrite whatever ST and BHT hold at the time of the call, so
            // calling SetDefaults again after loading data resets these three fields.
            sT.TransactionSetIdentifierCode         = "270";
            sT.ImplementationConventionReference    = "005010X279";
            bHT.HierarchicalStructureCode           = "0022";
        }
        #endregion
    }
}
