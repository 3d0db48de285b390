/*
 * Runs the HIE gateway installer in uninstall mode for the environment tied to the selected main
 * service, and runs it again in install mode on revert. The environment is found in two steps: a
 * database prefix is taken from the selected main service name, then the HIE environment is looked
 * up for that prefix. Execute succeeds without running anything when the detector finds no HIE
 * installation for that environment, and a nonzero installer exit code becomes a failure result.
 * The HIEProcessRun flag lets Revert reinstall only after this instance actually uninstalled.
 * LoadConfiguration must run before both calls.
 */
using System;
using GalraNo.Hie.Gateway.Contracts.FileSystem;
using GalraNo.Hie.Gateway.Contracts.Windows;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Helpers;
using GalraNo.Interfaces.Installation.Contracts.HIE;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallHIEComponent : IProcessComponent, IProgressEventHandler
    {
        public UninstallHIEComponent(
            IFileSystemManager fileManager,
            IWindowsProcessManager windowsProcessManager,
            IHIEInstallationDetector hieInstallDetector)
        {
            if (fileManager == null) throw new ArgumentNullException("FileSystemManager");

            if (windowsProcessManager == null) throw new ArgumentNullException("WindowsProcessManager");

            if (hieInstallDetector == null) throw new ArgumentNullException("HIEInstallDetector");

            FileSystemManager = fileManager;
            WindowsProcessManager = windowsProcessManager;
            InstallDetector = hieInstallDetector;
        }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IFileSystemManager FileSystemManager { get; set; }

        private IWindowsProcessManager WindowsProcessManager { get; set; }

        private IHIEInstallationDetector InstallDetector { get; set; }


        /// <summary>
        /// Stays false when Execute skipped the installer, the installer failed or an exception
        /// occurred, so Revert then has nothing to undo.
        /// </summary>
        private bool HIEProcessRun { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
				string dbPrefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName (Configuration.SelectedMainServiceName);
				string hieEnvironment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment (dbPrefix);


                // A missing installation counts as success, and HIEProcessRun stays false, so a
                // later Revert installs nothing.
                if (!InstallDetector.HIEInstallationExistsFor(hieEnvironment))
                    return new OperationResult{Status = OperationStatus.Success};

                // Empty unless config back-up is enabled; the same value goes to the installer on
                // uninstall and on revert.
                var configBackUpPath = GetConfigBackUpPath();

                // The installer path is built from the current directory reported by the file
                // system manager, not from the configured install path.
                var exitCode = WindowsProcessManager.StartProcess(
                    HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
					HIECommandLineHelper.CreateCommandLineArguments(hieEnvironment, 
						HIEInstallMode.Uninstall, configBackUpPath));

                // Any nonzero code counts as failure. Throwing sends it through the catch, so the
                // error text carries the code and HIEProcessRun is never set.
                if (exitCode != 0)
                {
                    throw new Exception("HIE Uninstall Process Returned Exit Code " + exitCode);
                }

                HIEProcessRun = true;

                return new OperationResult {Status = OperationStatus.Success};
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Uninstalling HIE Gateway: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                // Skips reinstalling when Execute did not run the uninstaller to a zero exit code,
                // including when no installation was found.
                if (!HIEProcessRun)
                    return new OperationResult { Status = OperationStatus.Success };

				// The environment is recomputed here as in Execute rather than stored, so a
				// configuration changed between the two calls would target a different
				// environment.
				string dbPrefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName (Configuration.SelectedMainServiceName);
				string hieEnvironment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment (dbPrefix);

                var configBackUpPath = GetConfigBackUpPath();

                // Uses the same installer and back-up path as Execute, but in install mode, to put
                // the removed gateway back.
                var exitCode = WindowsProcessManager.StartProcess(
                    HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()),
					HIECommandLineHelper.CreateCommandLineArguments(hieEnvironment, HIEInstallMode.Install, 
							configBackUpPath));

                if (exitCode != 0)
                {
                    throw new Exception("HIE Revert Process Returned Exit Code " + exitCode);
                }

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Reverting HIE Gateway Uninstallation: " + ex
                };
            }
        }
             
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Returns an empty string when BackUpConfigs is off, so an empty value is handed to the
        /// argument builder; otherwise returns the configured back-up directory.
        /// </summary>
        private string GetConfigBackUpPath()
        {
            if (!Configuration.BackUpConfigs)
                return string.Empty;

            return Configuration.ConfigBackUpPath;
        }
    }
}
