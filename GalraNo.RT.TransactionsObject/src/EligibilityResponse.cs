using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Security;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    ///<summary>
    /// Eligibility, Coverage or Benefit Information Response 271
    /// The 270 transaction may have multiple structure levels in its hierarchy
    /// The BHT identifies the hierarchy structure code to be 0022 Information Source, Information Recieiver, Subscriber
    /// The first HL loop shows the Information Source details, the HL usually has two trailing characters for it to be a unique
    /// HL - S1 designated to Information Source
    /// HL - R1 designated to Information Reciever.
    /// HL - P1 designated to Provider With more details
    /// HL - P2 designated to Provider without
    /// HL - S1 designated to Subscriber
    /// HL - D1 designated to Subscriber Dependent
    /// </summary>
    [Serializable()]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class EligibilityResponse : X12Item, iEligibilityResponse 
    {
        #region private variables

        /// <summary>
        /// Every part starts non-null, which XML relies on.
        /// </summary>
        private ST                              sT  = new ST();
        private BHT                             bHT = new BHT();
        private X12Collection<LOOP_271_2000A>   loop_2000A = new X12Collection<LOOP_271_2000A>();
        private SE                              sE  = new SE();

        private string                          ngPayerId       = String.Empty;
        private string                          x12             = String.Empty;
        private FunctionalAcknowledgment        functionalAcknowledgment;
        private ImplementationAcknowledgment    implementationAcknowledgment;
        private Guid                            transactionGuid;

        #endregion

        #region Constructor

        public EligibilityResponse()
            : base()
        {
            // Built in the constructor so XML can read functionalAcknowledgment.XML. A null set
            // later through the setter makes XML throw.
            functionalAcknowledgment = new FunctionalAcknowledgment();
            implementationAcknowledgment = new ImplementationAcknowledgment();
            transactionGuid = Guid.Empty;
            // Runs last, after all fields exist.
            SetDefaults();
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
        public X12Collection<LOOP_271_2000A> Loop_2000A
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

        public FunctionalAcknowledgment FunctionalAcknowledgment
        {
            get { return functionalAcknowledgment; }
            set { functionalAcknowledgment = value; }
        }

        public ImplementationAcknowledgment ImplementationAcknowledgment
        {
            get { return implementationAcknowledgment; }
            set { implementationAcknowledgment = value; }
        }

        public Guid TransactionGuid
        {
            get { return transactionGuid; }
            set { transactionGuid = value; }
        }

        #endregion

        #region XML serialization

        /// <summary>
        /// The body follows the 271 layout: header, loops, then SE. The payer id, raw X12 and 997
        /// follow after the trailer. The 999 object and TransactionGuid are never written.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder returnValue = new StringBuilder(@"<ELIGIBILITY_RESPONSE>");

                //HEADER BLOCK
                if (!string.IsNullOrEmpty(sT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ST", sT.XML);
                if (!string.IsNullOrEmpty(bHT.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "BHT", bHT.XML);

                if (!string.IsNullOrEmpty(loop_2000A.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_2000A", loop_2000A.XML);

                //FOOTER BLOCK
                if (!string.IsNullOrEmpty(sE.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "SE", sE.XML);

                // The payer id is written unescaped; the raw X12 text is escaped.
                if (!String.IsNullOrEmpty(ngPayerId))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "GALRANO_PAYER_ID", ngPayerId);

                if (!String.IsNullOrEmpty(x12))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "X12", SecurityElement.Escape(x12));

                // 997 FUNCTIONAL ACKNOWLEDGMENT RESPONSE
                if (!string.IsNullOrEmpty(functionalAcknowledgment.XML))
                    returnValue.Append(functionalAcknowledgment.XML);

                returnValue.Append(@"</ELIGIBILITY_RESPONSE>");

                return returnValue.ToString();
            }
        }
        #endregion
        #region Defaults

        /// <summary>
        /// 271 shares guide 005010X279 and structure code 0022 with the 270 request.
        /// </summary>
        public void SetDefaults()
        {
            sT.TransactionSetIdentifierCode = "271";
            sT.ImplementationConventionReference = "005010X279";
            bHT.HierarchicalStructureCode = "0022";
        }

        #endregion
    }
}
