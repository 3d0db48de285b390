/*
 * Holds a payment result as one auto-property per IVendorSubmitPaymentResponse member, plus
 * TransactionId, which only this class type exposes. It does no checking, so any combination of
 * status, codes and exception details can be set on it.
 */
using System;

namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    /// <summary>
    /// [Serializable] works here with InnerException set because StatementPaymentException is also
    /// marked [Serializable].
    /// </summary>
    [Serializable]
    public class VendorSubmitPaymentResponse : IVendorSubmitPaymentResponse
    {
        public StatementPaymentException InnerException { get; set; }
        public string AddressVerificationResponseCode { get; set; }
        public string AddressVerificationResponseDescription { get; set; }
        public string AuthorizationNumber { get; set; }
        public string AuthorizationText { get; set; }
        public string BatchID { get; set; }
        public string CardVerificationResponseCode { get; set; }
        public string CardVerificationResponseDescription { get; set; }
        public string InstaMedAccountID { get; set; }
        public string interfaceTransactionStatus { get; set; }
        public string MarketSegment { get; set; }
        public string MerchantID { get; set; }
        public string PaymentPlanID { get; set; }
        public string PrimaryTransactionID { get; set; }
        public string ReasonCode { get; set; }
        public string ReasonText { get; set; }
        public string ResponseCode { get; set; }
        public string ResponseMessage { get; set; }
        public string StoreID { get; set; }
        public string TerminalID { get; set; }
        public string TransactionCode { get; set; }
        public string VendorTransactionID { get; set; }
        public string TransUIDToVendor { get; set; }
        public string ConfirmationCode { get; set; }
        /// <summary>
        /// TransactionId is not part of the interface, so reading it through
        /// IVendorSubmitPaymentResponse needs a cast to this class.
        /// </summary>
        public string TransactionId { get; set; }
        public string SecurityCodeException { get; set; }
        /// <summary>
        /// Inside this class, the simple name PaymentException binds to this string property, so
        /// the enum of that name needs qualifying here.
        /// </summary>
        public string PaymentException { get; set; }
        public string ExceptionCode { get; set; }
        public string ExceptionMessage { get; set; }
        public string AVSCode { get; set; }
        public string SettledDate { get; set; }
        public string PostedDate { get; set; }
        public string Amount { get; set; }
        public string CVV2Code { get; set; }
        public string ECheckSuccess { get; set; }
        public string Status { get; set; }
        /// <summary>
        /// Defaults to mmNone (0) until something sets it.
        /// </summary>
        public ValidationErrorCodes ValidationErrorCode { get; set; }
        public string ETransType { get; set; }
        public string ETCardType { get; set; }
        public string VendorSOFTranID { get; set; }
    }
}
