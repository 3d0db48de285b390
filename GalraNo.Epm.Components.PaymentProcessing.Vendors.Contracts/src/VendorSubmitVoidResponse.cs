/*
 * Holds a void result as one auto-property per IVendorSubmitVoidResponse member. It adds
 * TransactionNumber, VendorSOFTranID and ParentTimestamp, which only this class type exposes.
 */
using System;


namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    [Serializable]
    public class VendorSubmitVoidResponse : IVendorSubmitVoidResponse
    {
        public string VendorTransactionID { get; set; }
        public string MerchantID { get; set; }
        public string StoreID { get; set; }
        public string TerminalID { get; set; }
        /// <summary>
        /// Like VendorSOFTranID and ParentTimestamp below, this is not in
        /// IVendorSubmitVoidResponse, so callers holding the interface must cast to reach it.
        /// </summary>
        public string TransactionNumber { get; set; }
        public string BatchID { get; set; }
        public string TransactionCode { get; set; }
        public string MarketSegment { get; set; }
        public string PaymentPlanID { get; set; }
        public string Amount { get; set; }
        public string PostedDate { get; set; }
        public string SettledDate { get; set; }
        public string AuthorizationNumber { get; set; }
        public string AVSCode { get; set; }
        public string TransUIDToVendor { get; set; }
        public string Status { get; set; }
        /// <summary>
        /// Defaults to mmNone (0), so an unset result reads as having no validation error.
        /// </summary>
        public ValidationErrorCodes ValidationErrorCode { get; set; }
        public string ETransType { get; set; }
        public string ETCardType { get; set; }
        public string ResponseCode { get; set; }
        public string ResponseMessage { get; set; }
        public string VendorSOFTranID { get; set; }
        public string ParentTimestamp { get; set; }
    }
}
