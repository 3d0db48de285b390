/*
 * Describes the input to a void: the vendor transaction ID, merchant, store, terminal and batch
 * identifiers, payment method, vendor choice, credentials, amount and a parent timestamp. Unlike
 * IVendorPayment, it holds no card or account data.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorVoid
    {
        string VendorTransactionID { get; set; }
        CardEntryMethod CardEntryMethod { get; set; }
        string MerchantID { get; set; }
        string StoreID { get; set; }
        string TerminalID { get; set; }
        string BatchID { get; set; }
        PaymentMethod PaymentMethod { get; set; }
        string TransUIDToVendor { get; set; }
        string RegKey { get; set; }
        ValidationErrorCodes ValidationErrorCode { get; set; }
        VendorType VendorProcessor { get; set; }
        string ETransType { get; set; }
        string ETCardType { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        string Amount { get; set; }
        string VendorSOFTranID { get; set; }
        string ParentTimestamp { get; set; }
    }
}
