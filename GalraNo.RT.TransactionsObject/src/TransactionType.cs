using System;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents the types of transactions supported by the system.
    /// </summary>
    [Serializable()]
    public enum TransactionType
    {
        /// <summary>
        /// Invalid value
        /// </summary>
        None = 0,
        /// <summary>
        /// EDI 270 request
        /// </summary>
        Eligibility,
        /// <summary>
        /// EDI 278 request
        /// </summary>
        New_Referral,
        /// <summary>
        /// EDI 278 View Referral request
        /// </summary>
        View_Referral,
        /// <summary>
        /// EDI 276 request
        /// </summary>
        Claim_Status,
        /// <summary>
        /// EDI 275 request
        /// </summary>
        Patient_Information,
        /// <summary>
        /// EDI 834 request
        /// </summary>
        Enrolment_And_Maintenance,
        /// <summary>
        /// EDI 271 response
        /// </summary>
        Eligibility_Response,
        /// <summary>
        /// EDI 278 New_Referral response
        /// </summary>
        New_Referral_Response,
        /// <summary>
        /// EDI 278 View_Referral response
        /// </summary>
        View_Referral_Response,
        /// <summary>
        /// EDI 277 response
        /// </summary>
        Claim_Status_Response
    }
}
