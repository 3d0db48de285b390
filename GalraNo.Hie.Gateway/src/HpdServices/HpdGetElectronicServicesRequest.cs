/*
 * Carries the service ids whose electronic service details the directory returns.
 */
namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdGetElectronicServicesRequest
    {
        public string[] ServiceIds { get; set; }
    }
}
