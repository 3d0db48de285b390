/*
 * Builds the list of Windows services to install for one instance from the install configuration.
 * A main service name is derived from the database server, database name and instance number, and
 * every other service name is derived from that main name. The list always holds the main service
 * and its monitor. An FTP service is added unless the profile name mentions "share", and a gateway
 * host service is added when the profile equals the share profile constant. Each entry carries the
 * executable path, credentials, startup type and dependency list for the service installer.
 */
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Helpers;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.Installation.WindowsService
{
    public class ServiceInstallInfoListFactory : IServiceInstallInfoListFactory
    {
        public List<ServiceInstallInfo> GetServiceInstallInfoList(RosettaInstallConfiguration config)
        {
            // Every name below is derived from this value, so changing the server, database or
            // instance number renames all services of the instance.
            string mainServiceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber(
                                            config.DatabaseConnection.Server,
                                            config.DatabaseConnection.Database,
                                            config.InstanceNumber);

            // The order is the main service first, then the monitor, then any optional services;
            // callers that install in list order see that sequence.
            var serviceInfoList = new List<ServiceInstallInfo>
                                  {
                                      CreateMainRosettaServiceInfo(config, mainServiceName),
                                      CreateMonitorServiceInfo(config, mainServiceName)
                                  };

            // This is a case-insensitive substring test: a profile named "MyShare" or "SHARE" gets
            // no FTP service, while "Standard" gets one.
            if (!config.ProfileName.ToLower().Contains("share"))
            {
                serviceInfoList.Add(CreateFTPServiceInfo(config, mainServiceName));
            }

            // This is an exact, case-sensitive comparison, unlike the substring test above, so a
            // profile that only contains "share" gets neither an FTP service nor a gateway
            // service.
            if (config.ProfileName == ShareConstants.SHARE_PROFILE_NAME)
            {
                serviceInfoList.Add(CreateHieGatewayHostService(config, mainServiceName));
            }

            return serviceInfoList;
        }

        private ServiceInstallInfo CreateMainRosettaServiceInfo(RosettaInstallConfiguration config, string mainServiceName)
        {
            // Runs under the configured account and startup type; its dependency list holds the
            // monitor service's name and is passed to the installer as given.
            var serviceInfo = new ServiceInstallInfo()
                              {
                                  ServiceCredentials = config.WindowsCredentials,
                                  ServiceName = mainServiceName,
                                  ServiceDisplayName = mainServiceName,
                                  FilePath = Path.Combine(config.InstallPath, MainRosettaService.ServiceExe),
                                  DependentServices = new List<string>
                                                      {
                                                          RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName)
                                                      },
                                  StartUpType = config.StartUpType

                              };
            return serviceInfo;
        }

        private ServiceInstallInfo CreateMonitorServiceInfo(RosettaInstallConfiguration config, string mainServiceName) 
        {
            // Always runs as LocalSystem with Manual startup and no dependencies, regardless of
            // the configured account.
            var serviceInfo = new ServiceInstallInfo()
                              {
                                  ServiceCredentials =  new WindowsCredentials() { AccountType = WindowsServiceAccountType.LocalSystem },
                                  ServiceName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName),
                                  ServiceDisplayName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName),
                                  FilePath = Path.Combine(config.InstallPath, RosettaMonitorService.ServiceExe),
                                  DependentServices = new List<string>(),
                                  StartUpType = WindowsServiceStartupType.Manual
                              };
            return serviceInfo;
        }

        private ServiceInstallInfo CreateFTPServiceInfo(RosettaInstallConfiguration config, string mainServiceName) 
        {
            // Uses the same fixed settings as the monitor: LocalSystem, Manual startup and no
            // dependencies.
            var serviceInfo = new ServiceInstallInfo()
                              {
                                  ServiceCredentials =  new WindowsCredentials() { AccountType = WindowsServiceAccountType.LocalSystem },
                                  ServiceName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName(mainServiceName),
                                  ServiceDisplayName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName(mainServiceName),
                                  FilePath = Path.Combine(config.InstallPath, RosettaFTPService.ServiceExe),
                                  DependentServices = new List<string>(),
                                  StartUpType = WindowsServiceStartupType.Manual
                              };
            return serviceInfo;
        }
        private ServiceInstallInfo CreateHieGatewayHostService(RosettaInstallConfiguration config, string mainServiceName) {
            // Unlike the monitor and FTP services, it runs under the configured account and always
            // starts automatically, ignoring config.StartUpType.
            var serviceInfo = new ServiceInstallInfo() {
                                  ServiceCredentials = config.WindowsCredentials,
                                  ServiceName = RosettaServiceNameHelper.GetHieGatewayServiceNameFromMainServiceName(mainServiceName),
                                  ServiceDisplayName = RosettaServiceNameHelper.GetHieGatewayServiceNameFromMainServiceName(mainServiceName),
                                  FilePath = Path.Combine(config.InstallPath, HieGatewayHostService.ServiceExe),
                                  DependentServices = new List<string>(),
                                  StartUpType = WindowsServiceStartupType.Automatic
                              };
            return serviceInfo;
        }
    }
}
