  /*
   * Wraps the inherited ReferralTransaction content in a VIEW_REFERRAL_REQUEST element and adds no
   * fields. SetDefaults, run from the constructor, sets code 278 and convention 005010X212, but
   * sets the BHT hierarchical structure code to 0007 instead of a purpose code.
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
    public class ViewReferralRequest : ReferralTransaction, iViewReferralRequest
    {
        #region Constructors

        /// <summary>
        /// default constructor
        /// </summary>
        public ViewReferralRequest()
            : base()
        {
            SetDefaults();
        }
        #endregion


        public override string XML
        {
            get
            {
                StringBuilder returnValue = new StringBuilder(@"<VIEW_REFERRAL_REQUEST>");


                // All segment content comes from base.XML.
                returnValue.Append(base.XML);


                returnValue.Append(@"</VIEW_REFERRAL_REQUEST>");

                return returnValue.ToString();
            }
        }

        public void SetDefaults()
        {
            this.ST.TransactionSetIdentifierCode        = "278";
            this.ST.ImplementationConventionReference   = "005010X212";
            this.BHT.HierarchicalStructureCode          = "0007";
        }
    }
}
