/*
 * Lists installed services whose names end in the share web services name, ignoring case, with
 * their directories and versions.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;
using System.Collections.Generic;

namespace GalraNo.Interfaces.MRI.Services
{
    public class ShareServiceProvider : IWindowsServiceProvider
    {
        /// <summary>
        /// Same text as HieGatewayHostService.ServiceNameKeyword, but held as a separate constant.
        /// </summary>
        private const string ShareWebServiceName = "GalraNoShare.WebServices";

        public IEnumerable<WindowsServiceSummary> GetRosettaServices()
        {
            return ServiceProviderHelper.GetServicesThatEndWith(ShareWebServiceName);
        }
    }
}

namespace GalraNo.Interfaces.MRI.Services.Installation { internal static class NamespaceMarker { } }
