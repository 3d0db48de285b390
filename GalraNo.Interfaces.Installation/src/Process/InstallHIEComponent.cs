/*
 * Runs the external HIE Gateway installer when the configuration asks for it, and runs the same
 * executable in uninstall mode on rollback. The executable path is built from the process's
 * current directory. The environment argument is derived from the database server, database name
 * and instance number. A non-zero exit code counts as failure, and exceptions come back as Failure
 * results. Uninstall runs only after an install has succeeded.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.Installation.Process
{
    public class InstallHIEComponent : IProcessComponent, IProgressEventHandler
    {
        public InstallHIEComponent(IFileSystemManager fileManager, IWindowsProcessManager windowsProcessManager)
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
        /// True only after the installer ran and returned exit code 0; Revert checks it to avoid
        /// uninstalling something this component never installed.
        /// </summary>
        private bool InstallProcessRun { get; set; }
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // When the gateway is not requested, the step succeeds without starting a process,
                // and InstallProcessRun stays false.
                if (!Configuration.ShouldInstallHIEGateway)
                {
                    return new OperationResult
                           {
                               Status = OperationStatus.Success
                           };
                }

                string environment = GetEnvironmentString();
                // Install mode receives the database server, database, user name and password from
                // Configuration.DatabaseConnection; the argument after the mode is an empty
                // string.
                int exitCode = WindowsProcessManager.StartProcess(HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
                    HIECommandLineHelper.CreateCommandLineArguments(environment, HIEInstallMode.Install, string.Empty, Configuration.DatabaseConnection.Server,
                                                                    Configuration.DatabaseConnection.Database, Configuration.DatabaseConnection.Username,
                                                                    Configuration.DatabaseConnection.Password));
                // The exit code is turned into an exception so it reaches the catch below and
                // becomes a Failure result whose error text includes the code.
                if (exitCode != 0)
                {
                    //Non-Zero indicates an error so we want to pass this back as an error
                    throw new Exception("HIE Install Process Returned Exit Code " + exitCode);
                }
                // Set only after a zero exit code, so a failed install is not followed by an
                // uninstall on rollback.
                InstallProcessRun = true;
                return new OperationResult
                       {
                           Status = OperationStatus.Success
                       };
            }
            catch (Exception e)
            {
                return new OperationResult
                       {
                           Status = OperationStatus.Failure,
                           Error = "Error Installing HIE Gateway: " + e
                       };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                if (!InstallProcessRun)
                {
                    return new OperationResult
                           {
                               Status = OperationStatus.Success
                           };
                }

                string environment = GetEnvironmentString();
                // Uninstall mode is given only the environment and an empty string, with no
                // database credentials, and uses the same installer path as Execute.
                int exitCode = WindowsProcessManager.StartProcess(HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
                    HIECommandLineHelper.CreateCommandLineArguments(environment, HIEInstallMode.Uninstall, string.Empty));
                if (exitCode != 0)
                {
                    //Non-Zero indicates an error so we want to pass this back as an error
                    throw new Exception("HIE Revert Process Returned Exit Code " + exitCode);
                }

                return new OperationResult
                       {
                           Status = OperationStatus.Success
                       };
            }
            catch (Exception e)
            {
                return new OperationResult
                       {
                           Status = OperationStatus.Failure,
                           Error = "Error Reverting HIE Gateway Installation: " + e
                       };
            }
        }

        private string GetEnvironmentString()
        {
            // Both Execute and Revert call this, so install and uninstall receive the same
            // environment value for the same configuration.
            string databaseEnvName = RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber(Configuration.DatabaseConnection.Server, Configuration.DatabaseConnection.Database, Configuration.InstanceNumber);
            return HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(databaseEnvName);
        }
    }
}
