/*
 * Describes the input to a credit submission as an IVendorPayment whose members are all redeclared
 * with new, each with the same name and type as the member it hides. A class with one public
 * property per name, as VendorCreditPayment has, implicitly satisfies both interfaces, and both
 * views then read the same value. An implementation using explicit interface members could instead
 * return different values for the same name, depending on which interface the caller casts to.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    /// <summary>
    /// Because it derives from IVendorPayment, a credit object also fits the parameter of
    /// IVendorEngine.SubmitPayment, so the compiler will not stop it from being sent as a payment.
    /// </summary>
    public interface IVendorCredit : IVendorPayment
    {
        new string AddressLine1 { get; set; }
        new string AddressLine2 { get; set; }
        new string AddressLine3 { get; set; }
        new string AddressCity { get; set; }
        new string AddressState { get; set; }
        new string AddressZip { get; set; }
        new string AddressCountry { get; set; }
        /// <summary>
        /// As in the base interface, Amount is a string, so this contract enforces no numeric
        /// format.
        /// </summary>
        new string Amount { get; set; }
        new string CardNumber { get; set; }
        new string CardholderName { get; set; }
        new CardEntryMethod CardEntryMethod { get; set; }
        new string CardVerificationValue2 { get; set; }
        new string ExpMonth { get; set; }
        new string ExpYear { get; set; }
        new string ConfirmationCode { get; set; }
        new string ECheckAccountHolderFirstName { get; set; }
        new string ECheckAccountHolderLastName { get; set; }
        new string ECheckAccountNumber { get; set; }
        new CheckType ECheckAccountType { get; set; }
        new string ECheckCheckDate { get; set; }
        new string ECheckInstitution { get; set; }
        new string ECheckRoutingNumber { get; set; }
        new string FirstName { get; set; }
        new string TransUIDToVendor { get; set; }
        new string LastName { get; set; }
        new ECheckMarketSegment ECheckMarketSegment { get; set; }
        new CreditCardMarketSegment CreditCardMarketSegment { get; set; }
        new string MerchantId { get; set; }
        new string MiddleName { get; set; }
        new string PatientId { get; set; }
        new string ProcessDate { get; set; }
        new PaymentMethod PaymentMethod { get; set; }
        new string PaymentDescription { get; set; }
        new string PurchaseOrderNumber { get; set; }
        new string RegKey { get; set; }
        new string SalesTaxAmount { get; set; }
        new string StoreId { get; set; }
        new string TaxInicator { get; set; }
        new string TerminalId { get; set; }
        new string Track1Data { get; set; }
        new string Track2Data { get; set; }
        new string UserDefined1 { get; set; }
        new string UserDefined2 { get; set; }
        new string UserDefined3 { get; set; }
        new string UserDefined4 { get; set; }
        new string UserDefined5 { get; set; }
        new string VendorTransactionId { get; set; }
        new ValidationErrorCodes ValidationErrorCode { get; set; }
        new VendorType VendorProcessor { get; set; }
        new string ETransType { get; set; }
        new string ETCardType { get; set; }
        new string UserName { get; set; }
        new string Password { get; set; }
        new string VendorSOFTranID { get; set; }
    }
}
