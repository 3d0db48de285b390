/*
 * Declares a factory that supplies the XDR business logic.
 */
namespace GalraNo.Hie.Gateway.XdrServices.BL
{
    public interface IXdrBusinessLogicFactory
    {
        IXdrBusinessLogic GetXdrBusinessLogic();
    }
}
