/*
 * Lists installed services whose names end in the main service keyword, ignoring case, with their
 * directories and versions.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Helpers;
using System.Collections.Generic;

namespace GalraNo.Interfaces.MRI.Services
{
    public class DefaultWindowsServiceProvider : IWindowsServiceProvider
    {
        public IEnumerable<WindowsServiceSummary> GetRosettaServices()
        {
            return ServiceProviderHelper.GetServicesThatEndWith(MainRosettaService.ServiceNameKeyWord);
        }
    }
}
