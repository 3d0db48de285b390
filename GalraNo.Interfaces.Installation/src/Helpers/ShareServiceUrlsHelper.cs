/*
 * Builds http URLs on the local host name, from a base discovery port, for the share discovery
 * service and for each service.
 */
using System.Net;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class ShareServiceUrlsHelper
    {
        public static string GetShareDiscoveryUrl(int discoveryServicePort)
        {
            return FormatServiceUrl(discoveryServicePort, ShareConstants.SHARE_HIE_GATEWAY_DISCOVERY_SERVICE);
        }

        public static string GetShareServiceUrl(int discoveryServicePort, GalraNoServiceEnum service)
        {
            // Each service port sits just after the discovery port. With port 9000, enum value 0
            // maps to 9001 and value 2 maps to 9003.
            return FormatServiceUrl(discoveryServicePort + (int)service + 1, ShareConstants.ServiceEnumToServiceSuffixMap[service]);
        }

        private static string FormatServiceUrl(int port, string serviceSuffix)
        {
            // Dns.GetHostName gives this machine's name, so the URLs point at the local machine.
            return string.Format("http://{0}:{1}/{2}/{3}", Dns.GetHostName(), port, ShareConstants.SHARE_HIE_GATEWAY_URIPREFIX, serviceSuffix);
        }
    }
}
