/*
 * Builds the update process for an existing installation by registering its components in a fixed
 * order: database URL and service-name options, stopping applications and services, gathering
 * version information, backing up and replacing files, upgrading the agent and gateway host
 * config, inserting share codes, removing the backup and starting services again. Some helper
 * objects are created once and handed to several components, so those components share their
 * state.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaProfile;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Core;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Update;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.UI;
using GalraNo.Interfaces.Installation.UI.Validation.Upgrade;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.Installation.WindowsService;
using System.IO;
using System.Management;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class NgShareUpdateProcess : BaseProcess
    {
        public NgShareUpdateProcess(TextWriter writer) : base(writer)
        {
            // configoption repository - used in many components
            var dbRepo = new ConfigOptionsRepository();
            // One file system manager serves the backup, file copy and backup removal components
            // below.
            var filesystemManager = new FileSystemManager();

            // logic to know where to back up to
            var dateTimeProvider = new DefaultDateTimeProvider();
            var backupDirectoryNameProvider = new BackUpDirectoryNameProvider(dateTimeProvider);

            // logic to know which processes/services to shutdown
            var expectedWindowsProcessNamesFactory = new RosettaApplicationsListFactory();
            var windowsProcessManager = new DefaultWindowsProcessManager();
            var serviceController = new WindowsServiceController();
            var serviceNameListFactory = new ServiceNameListFactory();
            var configVersionRepositoryFactory = new RosettaConfigVersionRepositoryFactory();

            // components
            Components.Add(new UpdateDiscorveryServiceUrlComponent(dbRepo)); // update url, fix for RoR-1191
            // This repository object is shared with the discovery URL component before it. That
            // component's LoadConfiguration writes its connection, AppName and InstanceName onto
            // the object, so any sharing component that also sets them replaces those values for
            // all the others.
            Components.Add(new InstallServiceNamesComponent(dbRepo));
            Components.Add(new UpdateRosettaWebApiUrlComponent(dbRepo));
            Components.Add(new StopApplicationsComponent(expectedWindowsProcessNamesFactory, windowsProcessManager));
            Components.Add(new StopServicesComponent(serviceController, serviceNameListFactory));
            Components.Add(new UpdateInformationGathererComponent(configVersionRepositoryFactory, backupDirectoryNameProvider, new DefaultXDocumentRepository()));
            Components.Add(new UpdateBackUpComponent(filesystemManager, new UpdateFileListCopierFactory(filesystemManager)));
            // Each file component gets its own copier factory, and both factories are built on the
            // same file system manager.
            Components.Add(new UpdateFileComponent(new UpdateFileListCopierFactory(filesystemManager)));
            Components.Add(new UpdateAgentUpgradeComponent(new RosettaConfigUpgrader()));
            // Unlike the URL components, this one gets its own repository instance, so settings it
            // applies leave the shared one untouched.
            Components.Add(new UpdateHieGatewayHostConfig(new ConfigOptionsRepository()));
            // - insert share codes
            Components.Add(new InstallNgShareCodes(new AffinityCodesRepository()));
            Components.Add(new UpdateRemoveBackUpComponent(filesystemManager));
            // Services are started with a new controller and name-list factory, not the instances
            // used to stop them.
            Components.Add(new StartServicesComponent(new WindowsServiceController(), new ServiceNameListFactory()));
        }
    }
}
