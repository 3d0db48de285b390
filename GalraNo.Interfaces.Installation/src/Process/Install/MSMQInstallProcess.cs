/*
 * Runs an external MSMQ installer as one installation step and turns its exit code into an
 * OperationResult. MSMQInstallerCommandLineHelper builds the installer path from the current
 * directory reported by the file system manager, and the same helper supplies the arguments. The
 * process manager runs the installer and returns its exit code. Revert does nothing and always
 * reports success.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class MSMQInstallProcess : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private RosettaInstallConfiguration Configuration { get; set; }
        private IFileSystemManager FileSystemManager { get; set; }
        private IWindowsProcessManager WindowsProcessManager { get; set; }

        public MSMQInstallProcess(IFileSystemManager fileSystemManager, IWindowsProcessManager windowsProcessManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            if (windowsProcessManager == null)
            {
                throw new ArgumentNullException("WindowsProcessManager");
            }

            this.FileSystemManager = fileSystemManager;
            this.WindowsProcessManager = windowsProcessManager;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                var exitCode = WindowsProcessManager.StartProcess(MSMQInstallerCommandLineHelper.CreateMSMQInstallerPath(FileSystemManager.GetCurrentDirectory())
                                                                  , MSMQInstallerCommandLineHelper.CreateCommandLineArguments());
                // Any non-zero exit code counts as failure. The exception thrown here is caught
                // just below, so the caller receives a Failure result whose text includes the
                // code; for example, exit code 1 gives "MSMQ Install Process Returned Exit Code 1"
                // inside the error.
                if (exitCode != 0)
                {
                    throw new Exception("MSMQ Install Process Returned Exit Code " + exitCode);
                }

                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception ex)
            {
                // The header and the exception's full ToString output are separated by a CRLF line
                // break.
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = string.Format("Error Installing MSMQ.\r\nException : {0}", ex)
                };
            }
        }

        /// <summary>
        /// No undo is attempted, so an install performed by Execute stays in place.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult
            {
                Status = OperationStatus.Success
            };
        }
    }
}
