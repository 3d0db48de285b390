/*
 * Finds the gateway's admin configuration service from the DiscoveryServiceUrl app setting.
 * GetAdminChannelService checks that the setting exists and is non-empty, derives the admin URL
 * with GetAdminChannelUrl and asks the factory for an IHieGatewayConfiguration client, returning
 * null when the setting is absent or empty.
 */
using System;
using System.Configuration;
using System.Web.Configuration;
using GalraNo.Hie.Gateway.Administration.Core;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;

namespace GalraNo.Hie.Gateway.Administration.Utils
{
    public static class AdminChannelUtil
    {
        public static IHieGatewayConfiguration GetAdminChannelService(
            IAdminChannelServiceFactory serviceFactory)
        {
            // Opens the site root web.config to test the setting, while GetAdminChannelUrl later
            // reads it through ConfigurationManager.
            System.Configuration.Configuration config = WebConfigurationManager.OpenWebConfiguration("~");

            if (config.AppSettings.Settings[
                    "DiscoveryServiceUrl"] !=
                null
                &&
                !String.IsNullOrEmpty(config.AppSettings.Settings[
                    "DiscoveryServiceUrl"].Value))
            {
                var url =
                    GetAdminChannelUrl();

                return
                    serviceFactory.GetService<
                        IHieGatewayConfiguration>(
                        url, "");
            }
            return null;
        }

        public static Uri GetAdminChannelUrl()
        {
            Uri uri;
            if (!Uri.TryCreate(ConfigurationManager.AppSettings["DiscoveryServiceUrl"], UriKind.RelativeOrAbsolute, out uri))
            {
                throw new Exception("Invalid discovery service URI " + ConfigurationManager.AppSettings["DiscoveryServiceUrl"]);
            }

            var url = String.Format("{0}://{1}", uri.Scheme, uri.Authority);

            for (var i = 0; i <= uri.Segments.Length - 1; i++)
            {
                // The earlier segments keep their trailing slash, so no separator is added; a
                // discovery URL ending in "/" keeps its last segment, so the admin path is
                // appended after it.
                url += (i == (uri.Segments.Length - 1)) ? (uri.Segments[i].EndsWith("/") ? uri.Segments[i] : "") + "AdminChannel/HieGatewayConfiguration.svc" : uri.Segments[i];
            }

            return new Uri(url);
        }
    }
}
