/*
 * Hands out an IVendorEngine so callers need not name its concrete class.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public interface IVendorInstanceLoader
    
    {
        IVendorEngine GetIVendorEngineInstance();     
    }
}
