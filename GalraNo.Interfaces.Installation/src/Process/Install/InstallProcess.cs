/*
 * Builds the install pipeline by adding each install step to the Components list inherited from
 * BaseProcess, in the order shown. One FileSystemManager and one DefaultWindowsProcessManager are
 * shared by the steps that take them. Most other collaborators are created for a single step. How
 * the list is executed or reverted is up to BaseProcess.
 */
using GalraNo.Interfaces.Installation.Core;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Install;
using GalraNo.Interfaces.Installation.Registry;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.Installation.WindowsService;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallProcess : BaseProcess
    { 
        public InstallProcess()
        {
            var fileSystemManager = new FileSystemManager();
            var dateTimeProvider = new DefaultDateTimeProvider();
            var windowsProcessManager = new DefaultWindowsProcessManager();

            Components.Add(new InstallDirectoryComponent(fileSystemManager));
            Components.Add(new RenameExistingConfigComponent(fileSystemManager, new RosettaConfigBackUpNameProvider(dateTimeProvider)));
            Components.Add(new InstallCopyFiveSevenConfigComponent(fileSystemManager));
            Components.Add(new CreateBlankConfigFileComponent(new RosettaConfigRepository(fileSystemManager), new RosettaConfigLogArchiveRepository(fileSystemManager)));
            Components.Add(new InstallLogFilesComponent(fileSystemManager));
            Components.Add(new InstallCopyZSegMapFileComponent(fileSystemManager));
            // The copier and deleter factories each get their own InstallFileListProviderFactory
            // over the same file system manager.
            Components.Add(new InstallFileComponent(
                new InstallFileListCopierFactory(fileSystemManager, new InstallFileListProviderFactory(fileSystemManager)),
                new FileListDeleterFactory(fileSystemManager, new InstallFileListProviderFactory(fileSystemManager))));
            // Added after the file copy step. It edits the config file found from the install
            // path, except on UpgradeFromFiveSeven, where it skips the edit.
            Components.Add(new InstallAgentConfigComponent(new RosettaConfigDatabaseRepository(fileSystemManager)));
            Components.Add(new InstallRegistryComponent(new ClientIdRepository(new RegistryHelper())));
            Components.Add(new InstallServiceComponent(new RosettaServiceInstaller(new WindowsServiceManager()), new ServiceInstallInfoListFactory()));
            Components.Add(new MSMQInstallProcess(fileSystemManager, windowsProcessManager));
            Components.Add(new InstallHIEComponent(fileSystemManager, windowsProcessManager));
            Components.Add(new InstallShortcutComponent(new ShortcutCreator(), new DefaultShortcutInfoListProvider(new DefaultSpecialFolderProvider()), fileSystemManager));
            // Added last and runs its upgrade on every install, including the UpgradeFromFiveSeven
            // case where the config step above left the file alone.
            Components.Add(new InstallAgentUpgradeComponent(new RosettaConfigUpgrader()));
        }
    }
}
