/*
 * Describes what a payment submission returns. This includes address and card verification
 * results, authorization, batch and transaction identifiers, reason and response codes with their
 * text, exception details, amounts, dates and status. Almost every member is a string; only
 * InnerException and ValidationErrorCode are typed. Its members match IVendorCreditResponse except
 * VendorSOFTranID, which that interface replaces with CreditID.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorSubmitPaymentResponse
    {
        /// <summary>
        /// Exception details appear twice, here and as the ExceptionCode and ExceptionMessage
        /// strings below. The contract does not tie the two together.
        /// </summary>
        StatementPaymentException InnerException { get; set; }
        string AddressVerificationResponseCode { get; set; }
        string AddressVerificationResponseDescription { get; set; }
        string AuthorizationNumber { get; set; }
        string AuthorizationText { get; set; }
        string BatchID { get; set; }
        string CardVerificationResponseCode { get; set; }
        string CardVerificationResponseDescription { get; set; }
        string InstaMedAccountID { get; set; }
        string interfaceTransactionStatus { get; set; }
        string MarketSegment { get; set; }
        string MerchantID { get; set; }
        string PaymentPlanID { get; set; }
        string PrimaryTransactionID { get; set; }
        string ReasonCode { get; set; }
        string ReasonText { get; set; }
        string ResponseCode { get; set; }
        string ResponseMessage { get; set; }
        string StoreID { get; set; }
        string TerminalID { get; set; }
        string TransactionCode { get; set; }
        string VendorTransactionID { get; set; }
        string TransUIDToVendor { get; set; }
        string ConfirmationCode { get; set; }
        string SecurityCodeException { get; set; }
        string PaymentException { get; set; }
        string ExceptionCode { get; set; }
        string ExceptionMessage { get; set; }
        string AVSCode { get; set; }
        string SettledDate { get; set; }
        string PostedDate { get; set; }
        string Amount { get; set; }
        string CVV2Code { get; set; }
        string ECheckSuccess { get; set; }
        string Status { get; set; }
        ValidationErrorCodes ValidationErrorCode { get; set; }
        string ETransType { get; set; }
        string ETCardType { get; set; }
        string VendorSOFTranID { get; set; }
    }
}
