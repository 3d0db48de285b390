/*
 * Builds the uninstall sequence. The constructor wires each component with concrete dependencies
 * and adds them to the inherited Components list in this order: stop applications, stop services,
 * back up configuration, uninstall services, delete files, the HIE component and the shortcut
 * component.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Registry;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.Process.Upgrade;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallProcess : BaseProcess
    {
        public UninstallProcess()
        {
            // One file system manager, service name list factory and process manager are shared
            // among the components that need them. As a result, stopping services and uninstalling
            // services both draw their names from the same factory.
            var fileSystemManager = new FileSystem.FileSystemManager();
            var serviceNameListFactory = new WindowsService.ServiceNameListFactory();
            var windowsProcessManager = new Windows.DefaultWindowsProcessManager();
            Components.Add(new StopApplicationsComponent(new Windows.RosettaApplicationsListFactory(), windowsProcessManager));
            Components.Add(new StopServicesComponent(new WindowsService.WindowsServiceController(), serviceNameListFactory));
            Components.Add(new BackUpConfigComponent(fileSystemManager));
            Components.Add(new UninstallServiceComponent(serviceNameListFactory, new WindowsService.RosettaServiceInstaller(new WindowsService.WindowsServiceManager())));
            Components.Add(new UninstallDeleteFileComponent(new FileSystem.FileListDeleterFactory(fileSystemManager, new FileSystem.Uninstall.UninstallFileListProviderFactory())));
            Components.Add(new UninstallHIEComponent(fileSystemManager, windowsProcessManager, new Registry.HIEInstallationRegistryDetector(new Registry.RegistryHelper())));
            Components.Add(new UninstallShortcutComponent( new Windows.DefaultShortcutInfoListProvider(new Windows.DefaultSpecialFolderProvider()), fileSystemManager));
        }

        /// <summary>
        /// Returns the current status unchanged, so a successful revert of this process does not
        /// replace the state's status with a different one.
        /// </summary>
        protected override DeploymentProcessStateStatus GetStateStatusForRevertSuccess()
        {
            return State.Status;
        }
    }
}
