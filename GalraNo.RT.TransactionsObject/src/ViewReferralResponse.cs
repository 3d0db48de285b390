/*
 * Adds 997 and 999 acknowledgment objects and a transaction guid to the inherited referral
 * transaction, creating them in the constructor before SetDefaults runs. Its XML wraps only the
 * inherited referral content in VIEW_REFERRAL_RESPONSE; unlike NewReferralResponse, none of the
 * added members are written. SetDefaults applies the same ST values and BHT structure code 0007 as
 * ViewReferralRequest.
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
    public class ViewReferralResponse : ReferralTransaction, iViewReferralResponse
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
        public ViewReferralResponse()
            : base()
        {
            // Both acknowledgment objects start non-null, so callers can set their fields without
            // creating them first.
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

        public override string XML
        {
            get 
            {
                StringBuilder returnValue = new StringBuilder(@"<VIEW_REFERRAL_RESPONSE>");

                // Acknowledgment data set on this object does not reach the output, since only
                // base.XML is appended between the tags.
                returnValue.Append(base.XML);

                returnValue.Append(@"</VIEW_REFERRAL_RESPONSE>");

                return returnValue.ToString();
            }
        }

        #endregion

        public void SetDefaults()
        {
            // Writes through the inherited properties, so calling this again after data has been
            // loaded replaces the loaded code, convention and structure code.
            this.ST.TransactionSetIdentifierCode        = "278";
            this.ST.ImplementationConventionReference   = "005010X212";
            this.BHT.HierarchicalStructureCode          = "0007";
        }

    }
}
