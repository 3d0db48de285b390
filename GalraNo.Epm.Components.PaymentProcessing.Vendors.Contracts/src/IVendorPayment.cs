/*
 * Describes everything a payment submission can carry. This covers the billing address, card and
 * track data, e-check account data, merchant, store and terminal identifiers, payer and patient
 * details, user-defined fields and credentials. Card and e-check fields sit side by side in one
 * contract. Amounts, dates and expiry parts are strings, so their format is left to callers and
 * implementations.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorPayment
    {
        string AddressLine1 { get; set; }
        string AddressLine2 { get; set; }
        string AddressLine3 { get; set; }
        string AddressCity { get; set; }
        string AddressState { get; set; }
        string AddressZip { get; set; }
        string AddressCountry { get; set; }
        string Amount { get; set; }
        string CardNumber { get; set; }
        string CardholderName { get; set; }
        /// <summary>
        /// Every enum property here reads its 0 member when unset: SwipedWithSigniture, Checking,
        /// WebTel, Retail, mmCreditCard, ValidationErrorCodes.mmNone, and VendorType.None for
        /// VendorProcessor.
        /// </summary>
        CardEntryMethod CardEntryMethod { get; set; }
        string CardVerificationValue2 { get; set; }
        string ExpMonth { get; set; }
        string ExpYear { get; set; }
        string ConfirmationCode { get; set; }
        string ECheckAccountHolderFirstName { get; set; }
        string ECheckAccountHolderLastName { get; set; }
        string ECheckAccountNumber { get; set; }
        CheckType ECheckAccountType { get; set; }
        string ECheckCheckDate { get; set; }
        string ECheckInstitution { get; set; }
        string ECheckRoutingNumber { get; set; }
        string FirstName { get; set; }
        string TransUIDToVendor { get; set; }
        string LastName { get; set; }
        ECheckMarketSegment ECheckMarketSegment { get; set; }
        CreditCardMarketSegment CreditCardMarketSegment { get; set; }
        string MerchantId { get; set; }
        string MiddleName { get; set; }
        string PatientId { get; set; }
        string ProcessDate { get; set; }
        PaymentMethod PaymentMethod { get; set; }
        string PaymentDescription { get; set; }
        string PurchaseOrderNumber { get; set; }
        string RegKey { get; set; }
        string SalesTaxAmount { get; set; }
        string StoreId { get; set; }
        string TaxInicator { get; set; }
        string TerminalId { get; set; }
        string Track1Data { get; set; }
        string Track2Data { get; set; }
        string UserDefined1 { get; set; }
        string UserDefined2 { get; set; }
        string UserDefined3 { get; set; }
        string UserDefined4 { get; set; }
        string UserDefined5 { get; set; }
        string VendorTransactionId { get; set; }
        /// <summary>
        /// ValidationErrorCode appears on the request as well as on the responses, and it defaults
        /// to mmNone (0).
        /// </summary>
        ValidationErrorCodes ValidationErrorCode { get; set; }
        VendorType VendorProcessor { get; set; }
        string ETransType { get; set; }
        string ETCardType { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        string VendorSOFTranID { get; set; }
    }
}
