/*
 * Declares one payment submission that takes a vendor payment and returns its response.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface ICCVendorManager
    {
        IVendorSubmitPaymentResponse SubmitPayment(IVendorPayment payment);
    }
}
