/*
 * Extends the referral transaction with 997 and 999 acknowledgment objects and a transaction guid,
 * all created in the constructor before SetDefaults runs. Its XML wraps the inherited referral XML
 * in NEW_REFERRAL_RESPONSE and appends the 997 content after it. Its defaults match
 * NewReferralRequest: code 278, convention 005010X212 and BHT purpose code 13.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable()]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class NewReferralResponse : ReferralTransaction, iNewReferralResponse
    {
        #region Private Members
        private FunctionalAcknowledgment        functionalAcknowledgment;
        private ImplementationAcknowledgment    implementationAcknowledgment;
        private Guid                            transactionGuid;
        #endregion

        #region Constructors

        /// <summary>
        /// default constructor
        /// </summary>
        public NewReferralResponse()
            : base()
        {
            // Created before any XML call, because the XML getter reads
            // functionalAcknowledgment.XML without a null check; assigning null through the setter
            // would make that getter throw.
            functionalAcknowledgment        = new FunctionalAcknowledgment();
            implementationAcknowledgment    = new ImplementationAcknowledgment();
            transactionGuid                 = Guid.Empty;

            SetDefaults();
        }
        #endregion

        #region Properties

        /// <summary>
        /// Functional Acknowledgment 997 object
        /// </summary>
        public FunctionalAcknowledgment FunctionalAcknowledgment
        {
            get { return functionalAcknowledgment; }
            set { functionalAcknowledgment = value; }
        }

        /// <summary>
        /// Implementation Acknowledgment 999 object
        /// </summary>
        public ImplementationAcknowledgment ImplementationAcknowledgment
        {
            get { return implementationAcknowledgment; }
            set { implementationAcknowledgment = value; }
        }

        /// <summary>
        /// TransactionGuid property
        /// </summary>
        public Guid  TransactionGuid
        {
            get { return transactionGuid; }
            set { transactionGuid = value; }
        }

        /// <summary>
        /// The 997 (FUNCTIONAL_ACKNOWLEDGMENT) element follows the referral body and appears only
        /// when it has content. The 999 object and TransactionGuid are not written.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder returnValue = new StringBuilder(@"<NEW_REFERRAL_RESPONSE>");


                // The inherited referral body comes first, so the acknowledgment always follows it
                // inside the response element.
                returnValue.Append(base.XML);

                // 997 FUNCTIONAL ACKNOWLEDGMENT RESPONSE
                if (!string.IsNullOrEmpty(functionalAcknowledgment.XML))
                    returnValue.Append(functionalAcknowledgment.XML);

                returnValue.Append(@"</NEW_REFERRAL_RESPONSE>");

                return returnValue.ToString();
            }
        }

        public void SetDefaults()
        {
            // These are the same three values that NewReferralRequest sets, so requests and
            // responses share code 278 and purpose code 13.
            this.ST.TransactionSetIdentifierCode        = "278";
            this.ST.ImplementationConventionReference   = "005010X212";
            this.BHT.TransactionSetPurposeCode          = "13";
        }

        #endregion
    }
}
