/*
 * Copies the zsegmap file from the directory of the FiveSeven config file into the install path,
 * but only when the install is an upgrade from FiveSeven. Both paths are built with
 * ZSegMapFileHelper from a directory. A source file that does not exist is treated as success.
 * Every failure is returned as a Failure result, and Revert leaves the copied file in place.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    /// <summary>
    /// Copies zsegmap.xml from the 5.7 installation directory to the new Rosetta directory.
    /// </summary>
    public class InstallCopyZSegMapFileComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Required collaborator; the constructor rejects null, so Execute can use it without
        /// checks.
        /// </summary>
        private IFileSystemManager FileSystemManager { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

        public InstallCopyZSegMapFileComponent(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("fileSystemManager");
            }

            FileSystemManager = fileSystemManager;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            // Execute reads UpgradeFromFiveSeven, FiveSevenConfigFilePath and InstallPath from
            // this, so it must be set before Execute runs.
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                //If we are not upgrading from 5.7, simply return success
                if (!Configuration.UpgradeFromFiveSeven)
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Success
                    };
                }

                // The source folder is the folder that contains the FiveSeven config file, not a
                // configured directory.
                string fiveSevenConfigDir = FileSystemManager.GetParentDirectory(Configuration.FiveSevenConfigFilePath);
                string fiveSevenZSegMapFilePath = ZSegMapFileHelper.CreateFullPath(fiveSevenConfigDir);

                // The full destination file path under the install folder, built the same way as
                // the source path.
                string rosettaZSegMapFilePath = ZSegMapFileHelper.CreateFullPath(Configuration.InstallPath);

                //Nothing to copy if the 5.7 install has no zsegmap file
                if (!FileSystemManager.FileExists(fiveSevenZSegMapFilePath))
                {
                    // A missing source file still counts as success, and no progress message is
                    // raised.
                    return new OperationResult
                    {
                        Status = OperationStatus.Success
                    };
                }

                OnProgressChanged("Copying ZSegMap.xml File...");

                //Copy the zSegMap
                FileSystemManager.CopyFile(fiveSevenZSegMapFilePath, rosettaZSegMapFilePath, true);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                // Exceptions from the path helper or the file system are reported as a Failure
                // result rather than thrown.
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = string.Format("Error copying zsegmap.xml, Exception : {0}", e)
                };
            }
        }

        /// <summary>
        /// The copied file is not removed on rollback.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }
        private void OnProgressChanged(string action)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs { PercentComplete = -1, CurrentStateInfo = action });
            }
        }
    }
}
