/*
 * Creates the install directory, and on rollback deletes it only if this component attempted to
 * create it. Execute returns success without changes when the directory already exists. In that
 * case the attempt flag stays false, so Revert leaves a directory that was there before.
 * CreateDirectory and DeleteDirectory turn exceptions into Failure results.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    /// <summary>
    ///   Install component that creates the new Rosetta directory.
    /// </summary>
    public class InstallDirectoryComponent : IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Set only by CreateDirectory, in its finally block, and read by Revert to decide whether
        /// deletion is allowed.
        /// </summary>
        private bool directoryCreateAttemptMade;
        public InstallDirectoryComponent(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            FileSystemManager = fileSystemManager;
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private IFileSystemManager FileSystemManager { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        private OperationResult CreateDirectory()
        {
            try
            {
                FileSystemManager.CreateDirectory(Configuration.InstallPath);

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
                           Error = "Error Creating Directory: " + e
                       };
            }
            finally
            {

                // Set even when creation throws. A partly created directory still counts as an
                // attempt, so Revert can remove it if it exists.
                directoryCreateAttemptMade = true;
            }
        }

        private OperationResult DeleteDirectory()
        {
            try
            {
                // Acts on the whole InstallPath directory, including anything written into it by
                // later steps.
                FileSystemManager.DeleteDirectory(Configuration.InstallPath);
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
                    Error = "Error Deleting Directory: " + e
                };
            }
        }

        public OperationResult Execute()
        {
            OnProgressChanged("Creating Directory...");
            // An existing directory is accepted as is and the attempt flag is not set. This is
            // what keeps Revert from deleting a folder this component did not create.
            if (FileSystemManager.DirectoryExists(Configuration.InstallPath))
            {
                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            return CreateDirectory();
        }

        public OperationResult Revert()
        {
            OnProgressChanged("Removing Directory...");
            // Both conditions are needed: the attempt flag protects a directory that already
            // existed, and the existence check avoids a delete when nothing is there.
            if (directoryCreateAttemptMade && FileSystemManager.DirectoryExists(Configuration.InstallPath))
            {
                return DeleteDirectory();
            }

            return new OperationResult
            {
                Status = OperationStatus.Success
            };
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
