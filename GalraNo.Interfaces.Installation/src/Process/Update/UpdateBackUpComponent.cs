/*
 * Backs up the installed files before an update and can restore them afterwards. Execute first
 * makes sure the directory in the loaded configuration's BackUpPath exists. It then gets a copier
 * in BackingUpExistingFiles mode from the factory and runs it. Revert gets a copier in
 * RestoringBackedUpFiles mode instead. LoadConfiguration must be called before either, because
 * both read Config. The private steps wrap any exception in a message for that step and rethrow
 * it, and the public methods turn it into a Failure result, so callers get an OperationResult
 * rather than an exception.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;
using GalraNo.Interfaces.Installation.Contracts.Process;
using System;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class UpdateBackUpComponent : IProcessComponent, IProgressEventHandler
    {
        private IUpdateFileListCopierFactory CopierFactory { get; set; }

        private IFileSystemManager FileSystemManager { get; set; }

        private RosettaInstallConfiguration Config { get; set; }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Both dependencies are required, so a null one throws at construction instead of failing
        /// later in Execute.
        /// </summary>
        public UpdateBackUpComponent(IFileSystemManager fileSystemManager, IUpdateFileListCopierFactory fileListCopierFactory)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }
            
            if (fileListCopierFactory == null)
            {
                throw new ArgumentNullException("FileListCopierFactory");
            }

            CopierFactory = fileListCopierFactory;
            FileSystemManager = fileSystemManager;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Config = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // The directory is created before copying so the backup copier has a target; if
                // creating it throws, the copy step is never reached.
                CreateBackupDirectory();
                return CopyFiles();
            }
            catch (Exception e)
            {
                // The error text nests the ToString of each wrapping exception, so it carries the
                // inner messages and stack traces of the step that failed.
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Backing Up: " + e.ToString() };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                // The restore relies on the same Config, including BackUpPath, that was loaded for
                // the backup.
                return RevertCopyFiles();
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Restoring Current Version: " + e.ToString() };
            }
        }

        private void CreateBackupDirectory()
        {
            try
            {
                UpdateProgress("Creating Back Up Directory...");

                // An existing backup directory is reused as it is; only a missing one is created.
                if (!FileSystemManager.DirectoryExists(Config.BackUpPath))
                {
                    FileSystemManager.CreateDirectory(Config.BackUpPath);
                }
            }
            catch (Exception e)
            {
                throw new Exception("Error Creating Backup Directory: " + e.ToString());
            }
        }

        private OperationResult CopyFiles()
        {
            try
            {
                UpdateProgress("Backing Up Current Version...");

                IFileListCopier fileCopier = CopierFactory.GetFileCopier(Config, UpdateAction.BackingUpExistingFiles);
                FileListActionResult copyFileResult = fileCopier.Copy();

                // The copier's status and error are passed through unchanged, so a failure the
                // copier reports comes back as a result, not as an exception.
                return new OperationResult
                {
                    Status = copyFileResult.Status,
                    Error = copyFileResult.Error
                };
            }
            catch (Exception e)
            {
                throw new Exception("Error Backing Up Current Version: " + e.ToString());
            }
        }

        private OperationResult RevertCopyFiles()
        {
            try
            {
                UpdateProgress("Restoring Current Version...");

                IFileListCopier fileCopier = CopierFactory.GetFileCopier(Config, UpdateAction.RestoringBackedUpFiles);
                FileListActionResult copyFileResult = fileCopier.Copy();

                return new OperationResult
                {
                    Status = copyFileResult.Status,
                    Error = copyFileResult.Error
                };
            }
            catch (Exception e)
            {
                throw new Exception("Error Restoring Current Version: " + e.ToString());
            }
        }

        private void UpdateProgress(string status)
        {
            // Status messages go through the same raising method, with PercentComplete set to -1
            // instead of a percentage.
            FileCopier_ProgressChanged(this, new ProgressEventArgs
            {
                CurrentStateInfo = status,
                PercentComplete = -1
            });
        }

        private void FileCopier_ProgressChanged(object sender, ProgressEventArgs e)
        {
            // Nothing is raised when there are no subscribers.
            if (ProgressChanged != null)
            {
                ProgressChanged(this, e);
            }
        }
    }
}
