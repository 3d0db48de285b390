/*
 * Runs an external HIE gateway installer as one step of an install process, and undoes that step
 * by running the same installer in uninstall mode. LoadConfiguration must be called before Execute
 * or Revert, because both read Configuration. Execute does nothing when the configuration does not
 * ask for the gateway. It records a successful run in InstallProcessRun, so Revert uninstalls only
 * what this instance installed. Both directions pass the installer an environment name derived
 * from the database server, the database and the instance number.
 */
namespace GalraNo.Interfaces.Installation.Process.Install
{
    using System;
    
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.Process;
    using GalraNo.Interfaces.Installation.Contracts.Windows;
    using GalraNo.Interfaces.Installation.Helpers;
    using GalraNo.Interfaces.MRI.Helpers;

    public class InstallHIEComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;
        
        public InstallHIEComponent(
            IFileSystemManager fileManager,
            IWindowsProcessManager windowsProcessManager)
        {
            if (fileManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            if (windowsProcessManager == null)
            {
                throw new ArgumentNullException("WindowsProcessManager");
            }

            FileSystemManager = fileManager;
            WindowsProcessManager = windowsProcessManager;
        }

        private RosettaInstallConfiguration Configuration { get; set; }
        private IFileSystemManager FileSystemManager { get; set; }
        private IWindowsProcessManager WindowsProcessManager { get; set; }

        /// <summary>
        /// Set only after the installer exits with code 0. Revert checks it to decide whether there
        /// is anything to undo.
        /// </summary>
        private bool InstallProcessRun { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // If LoadConfiguration was never called, this throws, and the catch turns it into
                // a Failure result.
                if(!Configuration.ShouldInstallHIEGateway)
                {
                    return new OperationResult { Status = OperationStatus.Success };
                }

                var environment = GetEnvironmentString();

                // The installer path is built from the process's current directory, so the
                // installer is found relative to the working directory. The install call passes
                // the database server, database, username and password taken from the
                // configuration.
                var returnValue = WindowsProcessManager.StartProcess(
                    HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
                    HIECommandLineHelper.CreateCommandLineArguments(
                        environment,
                        HIEInstallMode.Install,
                        string.Empty,
                        Configuration.DatabaseConnection.Server,
                        Configuration.DatabaseConnection.Database,
                        Configuration.DatabaseConnection.Username,
                        Configuration.DatabaseConnection.Password));

                // Throwing here sends a non-zero exit code into the catch, which reports Failure
                // with the code in the message. InstallProcessRun stays false, so Revert will not
                // run an uninstall.
                if(returnValue != 0)
                {
                    throw new Exception("HIE Install Process Returned Exit Code " + returnValue);
                }

                InstallProcessRun = true;

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception ex)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Installing HIE Gateway: " + ex };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                // Nothing to undo when Execute skipped the install, failed, or was never called.
                if(!InstallProcessRun)
                {
                    return new OperationResult { Status = OperationStatus.Success };
                }

                var environment = GetEnvironmentString();

                // The uninstall call passes only the environment, the mode and the empty string,
                // with no database details.
                var returnValue = WindowsProcessManager.StartProcess(
                    HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
                    HIECommandLineHelper.CreateCommandLineArguments(
                        environment,
                        HIEInstallMode.Uninstall,
                        string.Empty));

                // A failed uninstall leaves InstallProcessRun true, so a later Revert call runs
                // the uninstaller again.
                if(returnValue != 0)
                {
                    throw new Exception("HIE Revert Process Returned Exit Code " + returnValue);
                }

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception ex)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Reverting HIE Gateway Installation: " + ex };
            }
        }

        /// <summary>
        /// Derives the environment name from the database server, database and instance number,
        /// then maps it through HIEEnvironmentHelper. Execute and Revert therefore target the same
        /// environment as long as the configuration has not changed between the two calls.
        /// </summary>
        private string GetEnvironmentString()
        {
            return HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(
                RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber(
                    Configuration.DatabaseConnection.Server,
                    Configuration.DatabaseConnection.Database,
                    Configuration.InstanceNumber));
        }
    }
}
