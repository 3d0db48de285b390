/*
 * Holds a void request as one auto-property per IVendorVoid member, with no logic of its own, and
 * is marked [Serializable] for runtime serialization.
 */
using System;


namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    [Serializable]
    public class VendorVoidPayment : IVendorVoid
    {
        public string VendorTransactionID { get; set; }
        /// <summary>
        /// Unset, this reads SwipedWithSigniture (0). Likewise, PaymentMethod reads mmCreditCard
        /// and VendorProcessor reads None.
        /// </summary>
        public CardEntryMethod CardEntryMethod { get; set; }
        public string MerchantID { get; set; }
        public string StoreID { get; set; }
        public string TerminalID { get; set; }
        public string BatchID { get; set; }
        public PaymentMethod PaymentMethod { get; set; }
        public string TransUIDToVendor { get; set; }
        public string RegKey { get; set; }
        public ValidationErrorCodes ValidationErrorCode { get; set; }
        public VendorType VendorProcessor { get; set; }
        public string ETransType { get; set; }
        public string ETCardType { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string Amount { get; set; }
        public string VendorSOFTranID { get; set; }
        /// <summary>
        /// A string that this class neither parses nor checks.
        /// </summary>
        public string ParentTimestamp { get; set; }
    }
}
