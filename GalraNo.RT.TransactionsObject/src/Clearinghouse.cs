/*
 * Represents one clearinghouse as an id, a name and nine typed collections of batches, one for
 * each transaction kind: enrolment and maintenance, eligibility request and response, claim status
 * request and response, new referral request and response, and view referral request and response.
 * The constructor creates every collection empty, so callers can add batches straight away through
 * the getters. The XML getter walks the collections in a fixed order and wraps each one in its own
 * element only when its XML is non-empty, so collections that produce empty XML leave no element
 * behind.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class Clearinghouse : X12Item, iClearinghouse
    {
        #region Private Variables

        /// <summary>
        /// Id is written to the XML as is, while name is escaped; both are skipped when null or
        /// empty.
        /// </summary>
        private string  id                                  = String.Empty;
        private string  name                                = String.Empty;

        /// <summary>
        /// The XML getter reads the XML property of each of these collections without a null check,
        /// so a null assigned through a setter makes that getter throw NullReferenceException.
        /// </summary>
        private X12Collection<EnrolmentAndMaintenanceBatch>     enrolmentAndMaintenanceBatches;
        private X12Collection<EligibilityRequestBatch>          eligibilityRequestBatches;
        private X12Collection<EligibilityResponseBatch>         eligibilityResponseBatches;
        private X12Collection<ClaimStatusResponseBatch>         claimStatusResponseBatches;
        private X12Collection<ClaimStatusRequestBatch>          claimStatusRequestBatches;
        private X12Collection<NewReferralRequestBatch>          newReferralRequestBatches;
        private X12Collection<NewReferralResponseBatch>         newReferralResponseBatches;
        private X12Collection<ViewReferralRequestBatch>         viewReferralRequestBatches;
        private X12Collection<ViewReferralResponseBatch>        viewReferralResponseBatches;



        #endregion

        #region Constructors

        /// <summary>
        /// Allocating all nine collections here is what lets the XML getter read each one without
        /// null checks.
        /// </summary>
        public Clearinghouse()
            : base()
        {
            enrolmentAndMaintenanceBatches = new X12Collection<EnrolmentAndMaintenanceBatch>();

            eligibilityRequestBatches   = new X12Collection<EligibilityRequestBatch>();
            eligibilityResponseBatches  = new X12Collection<EligibilityResponseBatch>();

            claimStatusResponseBatches  = new X12Collection<ClaimStatusResponseBatch>();
            claimStatusRequestBatches   = new X12Collection<ClaimStatusRequestBatch>();
            
            newReferralRequestBatches   = new X12Collection<NewReferralRequestBatch>();
            newReferralResponseBatches  = new X12Collection<NewReferralResponseBatch>();

            viewReferralRequestBatches  = new X12Collection<ViewReferralRequestBatch>();
            viewReferralResponseBatches = new X12Collection<ViewReferralResponseBatch>();
        }

        #endregion
        #region Properties

        public string Id
        {
            get { return id; }
            set { id = value; }
        }
        
        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        /// <summary>
        /// Setters replace the whole collection rather than merging, so batches added to the
        /// previous instance are no longer reachable through this object.
        /// </summary>
        public X12Collection<EnrolmentAndMaintenanceBatch> EnrolmentAndMaintenanceBatches
        {
            get { return enrolmentAndMaintenanceBatches; }
            set { enrolmentAndMaintenanceBatches = value; }
        }

        public X12Collection<EligibilityRequestBatch> EligibilityRequestBatches
        {
            get { return eligibilityRequestBatches; }
            set { eligibilityRequestBatches = value;  }
        }

        public X12Collection<EligibilityResponseBatch> EligibilityResponseBatches
        {
            get { return eligibilityResponseBatches; }
            set { eligibilityResponseBatches = value;  }
        }

        public X12Collection<ClaimStatusResponseBatch> ClaimStatusResponseBatches
        {
            get { return claimStatusResponseBatches; }
            set { claimStatusResponseBatches = value; }
        }

        public X12Collection<ClaimStatusRequestBatch> ClaimStatusRequestBatches
        {
            get { return claimStatusRequestBatches; }
            set { claimStatusRequestBatches = value; }
        }

        public X12Collection<NewReferralRequestBatch> NewReferralRequestBatches
        {
            get { return newReferralRequestBatches; }
            set { newReferralRequestBatches = value; }
        }

        public X12Collection<NewReferralResponseBatch> NewReferralResponseBatches
        {
            get { return newReferralResponseBatches; }
            set { newReferralResponseBatches = value; }
        }

        public X12Collection<ViewReferralRequestBatch> ViewReferralRequestBatches
        {
            get { return viewReferralRequestBatches; }
            set { viewReferralRequestBatches = value; }
        }

        public X12Collection<ViewReferralResponseBatch> ViewReferralResponseBatches
        {
            get { return viewReferralResponseBatches; }
            set { viewReferralResponseBatches = value; }
        }


        #endregion

        #region XML serialization

        /// <summary>
        /// Element order in the output follows the if-blocks below: header, enrolment, eligibility
        /// request then response, claim status response then request, new referral request then
        /// response, view referral request then response.
        /// </summary>
        public override string XML
        {
            get 
            {
                StringBuilder returnValue = new StringBuilder(@"<CLEARINGHOUSE>");
                
                //HEADER BLOCK
                if (!string.IsNullOrEmpty(id))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ID", id);
                // NAME goes through SecurityElement.Escape, so characters such as & or < become
                // entities; ID just above is appended unescaped.
                if (!string.IsNullOrEmpty(name))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "NAME", System.Security.SecurityElement.Escape(name));

                // Each collection's XML property is read twice, once for the empty check and once
                // to append, so its serialization work is done twice on every call.
                if (!string.IsNullOrEmpty(enrolmentAndMaintenanceBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ENROLMENT_AND_MAINTENANCE_BATCHES", enrolmentAndMaintenanceBatches.XML);

                if (!string.IsNullOrEmpty(eligibilityRequestBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ELIGIBILITY_REQUEST_BATCHES", eligibilityRequestBatches.XML);
                if (!string.IsNullOrEmpty(eligibilityResponseBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "ELIGIBILITY_RESPONSE_BATCHES", eligibilityResponseBatches.XML);

                // Here response batches are written before request batches, the reverse of the
                // eligibility pair above; consumers that read by position must follow this order.
                if (!String.IsNullOrEmpty(claimStatusResponseBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "CLAIM_STATUS_RESPONSE_BATCHES", claimStatusResponseBatches.XML);
                if (!String.IsNullOrEmpty(claimStatusRequestBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "CLAIM_STATUS_REQUEST_BATCHES", claimStatusRequestBatches.XML);

                if (!String.IsNullOrEmpty(newReferralRequestBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "NEW_REFERRAL_REQUEST_BATCHES", newReferralRequestBatches.XML);
                if (!String.IsNullOrEmpty(newReferralResponseBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "NEW_REFERRAL_RESPONSE_BATCHES", newReferralResponseBatches.XML);

                if (!String.IsNullOrEmpty(viewReferralRequestBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "VIEW_REFERRAL_REQUEST_BATCHES", viewReferralRequestBatches.XML);
                if (!String.IsNullOrEmpty(viewReferralResponseBatches.XML))
                    returnValue.AppendFormat(@"<{0}>{1}</{0}>", "VIEW_REFERRAL_RESPONSE_BATCHES", viewReferralResponseBatches.XML);

 
                // The closing tag is always appended, so the top-level element is closed even when
                // every field and collection is empty.
                returnValue.Append(@"</CLEARINGHOUSE>");

                return returnValue.ToString();
            }
        }
        #endregion

    }
}
