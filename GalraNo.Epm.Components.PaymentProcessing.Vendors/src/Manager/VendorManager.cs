/*
 * Routes payment, void and credit requests to a new VendorEngine built on each call for the
 * request's VendorProcessor. The engine's constructor sets the process current directory to
 * localdirectory, reads that vendor's XML for the plug-in file name and loads the plug-in from
 * that directory. Payments and credits are validated first; voids go straight to the plug-in.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Manager
{
    using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;
    using GalraNo.Epm.Components.PaymentProcessing.Vendors.Engine;


    public class VendorManager
    {
        public IVendorSubmitPaymentResponse SubmitPayment(IVendorPayment payment, string localdirectory)
        {
            VendorEngine vendorEngine = new VendorEngine(payment.VendorProcessor, localdirectory);
            return vendorEngine.SubmitPayment(payment);
        }

        public IVendorSubmitVoidResponse SubmitVoid(IVendorVoid voidPayment, string localdirectory)
        {
            VendorEngine vendorEngine = new VendorEngine(voidPayment.VendorProcessor, localdirectory);
            // Unlike payments and credits, voids get no validation before the plug-in handles
            // them.
            return vendorEngine.SubmitVoid(voidPayment);
        }

        public IVendorCreditResponse SubmitCredit(IVendorCredit creditPayment, string localdirectory)
        {
            VendorEngine vendorEngine = new VendorEngine(creditPayment.VendorProcessor, localdirectory);
            return vendorEngine.SubmitCredit(creditPayment);
        }
    }
}
