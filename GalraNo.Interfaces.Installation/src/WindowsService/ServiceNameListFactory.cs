using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.Installation.WindowsService
{
    /// <summary>
    /// The services of the selected installation: the main service, then its FTP and monitor
    /// services, named from the main service name.
    /// </summary>
    public class ServiceNameListFactory : IServiceNameListFactory
    {
        public List<string> GetServiceNameList(RosettaInstallConfiguration configuration)
        {
            string mainServiceName = configuration.SelectedMainServiceName;

            return new List<string>
                   {
                       mainServiceName,
                       RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName(mainServiceName),
                       RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName)
                   };
        }
    }
}
