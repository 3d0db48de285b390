/*
 * Wraps the content inherited from ReferralTransaction in a NEW_REFERRAL_REQUEST element and adds
 * no state of its own. The constructor runs SetDefaults after base(), which sets transaction set
 * code 278, convention 005010X212 and BHT purpose code 13.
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
    public class NewReferralRequest : ReferralTransaction, iNewReferralRequest
    {
        #region Constructors

        /// <summary>
        /// default constructor
        /// </summary>
        public NewReferralRequest() : base()
        {
            
            SetDefaults();
        }
        #endregion

        #region Properties


        public override string XML
        {
            get 
            {
                StringBuilder returnValue = new StringBuilder(@"<NEW_REFERRAL_REQUEST>");


                returnValue.Append(base.XML);


                returnValue.Append(@"</NEW_REFERRAL_REQUEST>");

                return returnValue.ToString();
            }
        }

        public void SetDefaults()
        {
            // Writes through the inherited ST and BHT properties, so both must be non-null when
            // the constructor reaches this call.
            this.ST.TransactionSetIdentifierCode        = "278";
            this.ST.ImplementationConventionReference   = "005010X212";
            this.BHT.TransactionSetPurposeCode          = "13";
        }

        #endregion
    }
}
