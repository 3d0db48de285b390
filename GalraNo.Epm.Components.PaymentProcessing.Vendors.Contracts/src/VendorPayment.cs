/*
 * Holds a payment request as one auto-property per IVendorPayment member, with no logic of its
 * own. It lists the same members as VendorCreditPayment but implements only IVendorPayment. So it
 * cannot be passed where an IVendorCredit is required, while a VendorCreditPayment can be passed
 * wherever an IVendorPayment is expected.
 */
using System;

namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    /// <summary>
    /// [Serializable] lets runtime serialization copy the whole request, since every property is a
    /// string or an enum.
    /// </summary>
    [Serializable]
    public class VendorPayment : IVendorPayment
    {
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string AddressLine3 { get; set; }
        public string AddressCity { get; set; }
        public string AddressState { get; set; }
        public string AddressZip { get; set; }
        public string AddressCountry { get; set; }
        /// <summary>
        /// Kept as a string that nothing here parses or checks, so "10.00", "10" or an empty value
        /// all pass through unchanged.
        /// </summary>
        public string Amount { get; set; }
        public string CardNumber { get; set; }
        public string CardholderName { get; set; }
        /// <summary>
        /// Unset, the enum properties read their 0 members: SwipedWithSigniture here, then Retail,
        /// Checking, WebTel, mmCreditCard, mmNone and VendorType.None.
        /// </summary>
        public CardEntryMethod CardEntryMethod { get; set; }
        public string CardVerificationValue2 { get; set; }
        public string ExpMonth { get; set; }
        public string ExpYear { get; set; }
        public string ConfirmationCode { get; set; }
        public CreditCardMarketSegment CreditCardMarketSegment { get; set; }
        public string ECheckAccountHolderFirstName { get; set; }
        public string ECheckAccountHolderLastName { get; set; }
        public string ECheckAccountNumber { get; set; }
        /// <summary>
        /// Checking is 0 and None is 2, so leaving this unset on a card payment still reports a
        /// checking account.
        /// </summary>
        public CheckType ECheckAccountType { get; set; }
        public string ECheckCheckDate { get; set; }
        public string ECheckInstitution { get; set; }
        public ECheckMarketSegment ECheckMarketSegment { get; set; }
        public string ECheckRoutingNumber { get; set; }
        public string FirstName { get; set; }
        public string TransUIDToVendor { get; set; }
        public string LastName { get; set; }
        public string MerchantId { get; set; }
        public string MiddleName { get; set; }
        public string PatientId { get; set; }
        public string ProcessDate { get; set; }
        public PaymentMethod PaymentMethod { get; set; }
        public string PaymentDescription { get; set; }
        public string PurchaseOrderNumber { get; set; }
        public string RegKey { get; set; }
        public string SalesTaxAmount { get; set; }
        public string StoreId { get; set; }
        public string TaxInicator { get; set; }
        public string TerminalId { get; set; }
        public string Track1Data { get; set; }
        public string Track2Data { get; set; }
        public string UserDefined1 { get; set; }
        public string UserDefined2 { get; set; }
        public string UserDefined3 { get; set; }
        public string UserDefined4 { get; set; }
        public string UserDefined5 { get; set; }
        public string VendorTransactionId { get; set; }
        public ValidationErrorCodes ValidationErrorCode { get; set; }
        public VendorType VendorProcessor { get; set; }
        public string ETransType { get; set; }
        public string ETCardType { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string VendorSOFTranID { get; set; }
    }
}
