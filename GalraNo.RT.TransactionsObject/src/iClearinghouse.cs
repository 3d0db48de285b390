using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Contains Transactions (batches) for a Single Clearinghouse.
    /// </summary>
    public interface iClearinghouse
    {
        /// <summary>
        /// Primary Key
        /// </summary>
        [XmlElement]
        string Id { get; set; }
        /// <summary>
        /// Friendly name of the clearinghouse
        /// </summary>
        [XmlElement]
        string Name { get; set; }
        /// <summary>
        /// Batches of EDI 834 (enrolment and maintenance) requests
        /// </summary>
        [XmlElement]
        X12Collection<EnrolmentAndMaintenanceBatch> EnrolmentAndMaintenanceBatches { get; set; }
        /// <summary>
        /// Batches of EDI 270 (eligibility) requests
        /// </summary>
        [XmlElement]
        X12Collection<EligibilityRequestBatch> EligibilityRequestBatches { get; set; }
        /// <summary>
        /// Batches of EDI 271 (eligibility) responses
        /// </summary>
        [XmlElement]
        X12Collection<EligibilityResponseBatch> EligibilityResponseBatches { get; set; }
        /// <summary>
        /// Batches of EDI 277 (claim status) responses
        /// </summary>
        [XmlElement]
        X12Collection<ClaimStatusResponseBatch> ClaimStatusResponseBatches { get; set; }
        /// <summary>
        /// Batches of EDI 276 (claim status) requests
        /// </summary>
        [XmlElement]
        X12Collection<ClaimStatusRequestBatch> ClaimStatusRequestBatches { get; set; }
        /// <summary>
        /// Batches of EDI 278 (new referral) requests
        /// </summary>
        [XmlElement]
        X12Collection<NewReferralRequestBatch> NewReferralRequestBatches { get; set; }
        /// <summary>
        /// Batches of EDI 278 (new referral) responses
        /// </summary>
        [XmlElement]
        X12Collection<NewReferralResponseBatch> NewReferralResponseBatches { get; set; }

        /// <summary>
        /// Batches of EDI 278 (View referral) requests
        /// </summary>
        [XmlElement]
        X12Collection<ViewReferralRequestBatch> ViewReferralRequestBatches { get; set; }
        /// <summary>
        /// Batches of EDI 278 (View referral) responses
        /// </summary>
        [XmlElement]
        X12Collection<ViewReferralResponseBatch> ViewReferralResponseBatches { get; set; }

        /// <summary>
        /// The XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
