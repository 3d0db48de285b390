/*
 * Deletes the files chosen for the current configuration and relays the deleter's progress.
 * Execute gets a file-list deleter from the factory for the loaded configuration, subscribes to
 * its progress and returns whatever its Delete reports. Any exception becomes a Failure result.
 * Revert does nothing and reports success, so deletions are not undone.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallDeleteFileComponent : IProcessComponent, IProgressEventHandler
    {
        #region Constructors

        public UninstallDeleteFileComponent(IFileListDeleterFactory fileListDeleterFactory)
        {
            if (fileListDeleterFactory == null)
            {
                throw new ArgumentNullException("FileDeleterFactory");
            }
            FileDeleterFactory = fileListDeleterFactory;
        }

        #endregion

        #region Properties

        private IFileListDeleterFactory FileDeleterFactory { get; set; }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IFileListDeleter FileListDeleter { get; set; }

        #endregion

        #region Methods

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // A new deleter is fetched and subscribed on every Execute call, using the
                // configuration that LoadConfiguration must already have set.
                SetFileDeleter();
                return FileListDeleter.Delete();
            }
            catch (Exception e)
            {
                return new OperationResult
                           {
                               Status = OperationStatus.Failure,
                               Error = "Unexpected Error Deleting Files: " + e.ToString()
                           };
            }
        }

        /// <summary>
        /// Reports Success without restoring anything, so a rollback that reaches this component
        /// does not bring deleted files back.
        /// </summary>
        public OperationResult Revert()
        {
            //not supported
            return new OperationResult
                       {
                           Status = OperationStatus.Success
                       };
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private void SetFileDeleter()
        {
            FileListDeleter = FileDeleterFactory.GetFileDeleter(Configuration);
            HookUpFileDeleter();
        }

        private void HookUpFileDeleter()
        {
            FileListDeleter.ProgressChanged += FileListDeleter_ProgressChanged;
        }

        /// <summary>
        /// Replaces the deleter's state text with the fixed "Deleting Files..." while passing its
        /// percentage through. Nothing is raised when there are no subscribers or the install is
        /// silent.
        /// </summary>
        private void FileListDeleter_ProgressChanged(object sender, ProgressEventArgs e)
        {
            if (ProgressChanged != null && !Configuration.IsSilentInstall)
            {
                ProgressChanged(this, new ProgressEventArgs
                                          {
                                              CurrentStateInfo = "Deleting Files...",
                                              PercentComplete = e.PercentComplete
                                          });
            }
        }

        #endregion
    }
}
