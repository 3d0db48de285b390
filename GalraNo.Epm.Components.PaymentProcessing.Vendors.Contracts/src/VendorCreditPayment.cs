/*
 * Holds a credit request as one auto-property per IVendorCredit member. Each property implicitly
 * implements both the IVendorCredit member and the IVendorPayment member it hides, so the object
 * reads the same through either interface. It can also be passed to IVendorEngine.SubmitPayment.
 * The class has no logic, so every value is whatever the caller last set.
 */
using System;

namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    /// <summary>
    /// [Serializable] lets runtime serialization copy the whole request, since every property type
    /// here is a string or an enum, and both serialize without extra attributes.
    /// </summary>
    [Serializable]
    public class VendorCreditPayment : IVendorCredit
    {
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string AddressLine3 { get; set; }
        public string AddressCity { get; set; }
        public string AddressState { get; set; }
        public string AddressZip { get; set; }
        public string AddressCountry { get; set; }
        public string Amount { get; set; }
        public string CardNumber { get; set; }
        public string CardholderName { get; set; }
        /// <summary>
        /// Unset, this reads SwipedWithSigniture (0). The other enum properties likewise read their
        /// 0 members: Retail, Checking, WebTel, mmCreditCard, mmNone and None.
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
        /// <summary>
        /// This is a [Flags] type, so a value such as mmDebitCard | IVR (5) can be stored here,
        /// while mmCreditCard (0) can be tested only by equality.
        /// </summary>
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
