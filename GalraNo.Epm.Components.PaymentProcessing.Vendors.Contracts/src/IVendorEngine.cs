/*
 * Offers a vendor's three operations, payment, void and credit, each with its own request and
 * response contract.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorEngine
    {
        IVendorSubmitPaymentResponse SubmitPayment(IVendorPayment payment);
        IVendorSubmitVoidResponse SubmitVoid(IVendorVoid voidPayment);
        IVendorCreditResponse SubmitCredit(IVendorCredit creditPayment);
    }
}
