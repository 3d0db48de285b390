/*
 * Copies the Rosetta config file from the install folder to the backup folder during an update,
 * and copies it back on rollback. LoadConfiguration stores the configuration. Execute and Revert
 * each rebuild both paths from its InstallPath and BackUpPath before copying. Each wraps any
 * exception in a Failure result with the full exception text.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class BackUpConfigComponent : IProcessComponent, IProgressEventHandler
    {
        public BackUpConfigComponent(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            FileSystemManager = fileSystemManager;
        }

        private IFileSystemManager FileSystemManager { get; set; }
        private RosettaInstallConfiguration Config { get; set; }
        /// <summary>
        /// Both paths are set only by SetConfigPaths and hold the results of its most recent call.
        /// </summary>
        private string ConfigPath { get; set; }
        private string BackUpConfigPath { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Config = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Backing Up Rosetta Config...");

                SetConfigPaths();
                // The backup path is the target here, while Revert swaps the arguments so the
                // installed config is overwritten by the copy.
                FileSystemManager.CopyFile(ConfigPath, BackUpConfigPath, true);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Backing Up Rosetta Config: " + e };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                OnProgressChanged("Reverting Rosetta Config...");

                // Paths are recomputed instead of reused from Execute, so Revert does not depend
                // on Execute having run in this instance.
                SetConfigPaths();
                FileSystemManager.CopyFile(BackUpConfigPath, ConfigPath, true);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Reverting Rosetta Config: " + e };
            }
        }

        #region ProgressEvent Implementation
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                var args = new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 };
                ProgressChanged(this, args);
            }
        }
        #endregion

        private void SetConfigPaths()
        {
            // Config must have been loaded first; a null Config throws here, and the caller's
            // catch reports Failure.
            ConfigPath = ConfigFileHelper.CreateFullConfigPath(Config.InstallPath);
            BackUpConfigPath = ConfigFileHelper.CreateFullConfigPath(Config.BackUpPath);
        }
    }
}
