/*
 * Installs and removes Windows services through an injected service manager and turns each result
 * into an OperationResult. Install registers every service as its own process, with errors not
 * shown to the user. It takes the startup type, credentials and dependency list from
 * ServiceInstallInfo.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.WindowsService
{
    public class RosettaServiceInstaller : IRosettaServiceInstaller
    {
        private IWindowsServiceManager WindowsServiceManager { get; set; }

        public RosettaServiceInstaller(IWindowsServiceManager serviceManager)
        {
            if (serviceManager == null)
            {
                throw new ArgumentNullException("WindowsServiceManager");
            }

            WindowsServiceManager = serviceManager;
        }

        public OperationResult Install(ServiceInstallInfo installInfo)
        {
            // Credentials go through WindowsCredentialsHelper, so a LocalSystem account becomes
            // the name "LOCALSYSTEM" with an empty password; DependentServices must not be null
            // because ToArray is called on it.
            var installResult = WindowsServiceManager.InstallService(
                                    installInfo.ServiceName,
                                    installInfo.ServiceDisplayName,
                                    installInfo.FilePath,
                                    WindowsServiceType.OwnProcess,
                                    ErrorHandleType.UserIsNotNotified,
                                    installInfo.StartUpType,
                                    false,
                                    WindowsCredentialsHelper.GetUserName(installInfo.ServiceCredentials),
                                    WindowsCredentialsHelper.GetPassword(installInfo.ServiceCredentials),
                                    null,
                                    null,
                                    installInfo.DependentServices.ToArray());

            return GetOperationResult(installResult, "Service Install Error (" + installInfo.ServiceName + "): ");
        }

        public OperationResult UnInstall(string serviceName)
        {
            var installResult = WindowsServiceManager.UninstallService(serviceName);

            return GetOperationResult(installResult, "Service UnInstall Error (" + serviceName + "): ");
        }

        private OperationResult GetOperationResult(WindowsServiceInstallResult installResult, string errorPrefix)
        {
            // Only Success counts as success; any other status becomes Failure.
            if (installResult.Status == WindowsServiceInstallStatus.Success)
            {
                return new OperationResult()
                       {
                           Status = OperationStatus.Success
                       };
            }
            // The message is the prefix, then the status, then the error: uninstalling "Svc1" with
            // status X and error "E" gives "Service UnInstall Error (Svc1): X E".
            return new OperationResult()
                   {
                       Status = OperationStatus.Failure,
                       Error = errorPrefix + installResult.Status + " " + installResult.Error
                   };
        }
    }
}
