/*
 * Fixed names of the gateway host service. Its keyword is the suffix added to an environment
 * prefix to form that service's name.
 */
namespace GalraNo.Interfaces.MRI.Core
{
    public class HieGatewayHostService
    {
        public static readonly string ServiceNameKeyword = "GalraNoShare.WebServices";
        public static readonly string ServiceDisplayName = "GalraNo Share WebServices";
        public static readonly string ServiceExe = "GalraNo.Hie.Gateway.Service.exe";
    }
}
