/*
 * Describes what a void submission returns: the voided transaction's identifiers, amount, dates,
 * authorization, status, and the vendor's response code and message. Everything is a string apart
 * from ValidationErrorCode. It has no InnerException or exception strings, so a failed void can be
 * reported only through Status, ResponseCode, ResponseMessage and ValidationErrorCode.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorSubmitVoidResponse
    {
        string VendorTransactionID { get; set; }
        string MerchantID { get; set; }
        string StoreID { get; set; }
        string TerminalID { get; set; }
        string BatchID { get; set; }
        string TransactionCode { get; set; }
        string MarketSegment { get; set; }
        string PaymentPlanID { get; set; }
        string Amount { get; set; }
        string PostedDate { get; set; }
        string SettledDate { get; set; }
        string AuthorizationNumber { get; set; }
        string AVSCode { get; set; }
        string Status { get; set; }
        string TransUIDToVendor { get; set; }
        ValidationErrorCodes ValidationErrorCode { get; set; }
        string ETransType { get; set; }
        string ETCardType { get; set; }
        string ResponseCode { get; set; }
        string ResponseMessage { get; set; }
    }
}
