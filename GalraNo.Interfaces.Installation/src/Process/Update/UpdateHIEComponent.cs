/*
 * Runs the HIE installer in update mode, but only when an HIE installation exists for the
 * environment of the selected main service. Execute derives the environment from the database
 * prefix of Configuration.SelectedMainServiceName and asks the detector whether an installation
 * exists for it. If none does, it returns SuccessWithoutHieUpdate without starting anything.
 * Otherwise it starts the installer under the current directory and checks the exit code that
 * StartProcess returns. A non-zero code is thrown and, like any other exception here, comes back
 * as a Failure result; Revert does nothing and reports Success.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.HIE;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Helpers;
using System;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class UpdateHIEComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// All three services are required; a null one throws here, and the exception names that
        /// service.
        /// </summary>
        public UpdateHIEComponent(IFileSystemManager fileManager, IWindowsProcessManager windowsProcessManager, IHIEInstallationDetector hieInstallDetector)
        {
            if (fileManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }
            if (windowsProcessManager == null)
            {
                throw new ArgumentNullException("WindowsProcessManager");
            }
            if (hieInstallDetector == null)
            {
                throw new ArgumentNullException("HIEInstallDetector");
            }

            FileSystemManager = fileManager;
            WindowsProcessManager = windowsProcessManager;
            InstallDetector = hieInstallDetector;
        }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IFileSystemManager FileSystemManager { get; set; }

        private IWindowsProcessManager WindowsProcessManager { get; set; }

        private IHIEInstallationDetector InstallDetector { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // LoadConfiguration must have run first; without a configuration this throws, and
                // the catch below turns it into Failure.
                string environment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName(Configuration.SelectedMainServiceName));

                if (!InstallDetector.HIEInstallationExistsFor(environment))
                {
                    // This separate status tells the caller the step succeeded without touching
                    // HIE, which plain Success would not.
                    return new OperationResult { Status = OperationStatus.SuccessWithoutHieUpdate };
                }

                // The installer path is built from the process's current directory, and the
                // arguments pass the environment, Update mode and an empty string.
                int exitCode = WindowsProcessManager.StartProcess(HIECommandLineHelper.CreateHIEInstallerPath(FileSystemManager.GetCurrentDirectory()), 
                                                                    HIECommandLineHelper.CreateCommandLineArguments(environment, HIEInstallMode.Update, String.Empty));

                if (exitCode != 0)
                {
                    // Throwing here sends a non-zero exit, for example 1, through the same catch
                    // and message prefix as every other failure.
                    throw new Exception("HIE Update Process Returned Exit Code " + exitCode);
                }

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Updating HIE Gateway: " + e };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }
    }
}
