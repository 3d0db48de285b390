/*
 * Copies the config file from the install directory to the configured back-up directory, using the
 * same helper to build both paths from the stored configuration. LoadConfiguration must run before
 * Execute, because both paths come from that configuration. Any copy failure is returned as a
 * failure result that holds the exception text.
 */
using System;
using GalraNo.Hie.Gateway.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class BackUpConfigComponent : IProcessComponent, IProgressEventHandler
    {
        public BackUpConfigComponent(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null) throw new ArgumentNullException("FileSystemManager");

            FileSystemManager = fileSystemManager;
        }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IFileSystemManager FileSystemManager { get; set; }


        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // The source and destination differ only in the base directory passed to the
                // helper: the install path here and the back-up path below.
                var sourcePath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);

                var destPath = ConfigFileHelper.CreateFullConfigPath(Configuration.ConfigBackUpPath);

                FileSystemManager.CopyFile(sourcePath, destPath, true);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Backing Up Rosetta Config: " + ex
                };
            }
        }

        /// <summary>
        /// Revert does not delete the copy; it is left in the back-up directory.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;
    }
}
