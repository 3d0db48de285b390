/*
 * Installation step that copies the install's files and, on revert, deletes them. The copier and
 * deleter are created on each call by factories from the loaded configuration. Execute and Revert
 * each create their worker, subscribe to its ProgressChanged, run it, and unsubscribe in a finally
 * block, so this component's handler is detached whether the work succeeds, fails or throws.
 * Worker progress is forwarded as this component's own event unless the install is silent.
 * LoadConfiguration must be called first, because both factories and both handlers read the
 * configuration.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Install;
using GalraNo.Interfaces.Installation.Contracts.Process;
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallFileComponent : IProcessComponent, IProgressEventHandler
    {
        private RosettaInstallConfiguration Configuration { get; set; }
        /// <summary>
        /// Set from the copier's CompletedFiles after each Copy call.
        /// </summary>
        private List<string> CopiedFiles { get; set; }

        private IInstallFileListCopierFactory FileListCopierFactory { get; set; }
        private IFileListDeleterFactory FileDeleterFactory { get; set; }

        /// <summary>
        /// Kept in fields so the finally blocks can unhook the same instances that were hooked.
        /// Both stay null until first created, which the unhook methods check.
        /// </summary>
        private IFileListCopier FileCopier { get; set; }
        private IFileListDeleter FileDeleter { get; set; }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public InstallFileComponent(
            IInstallFileListCopierFactory fileListCopierFactory, 
            IFileListDeleterFactory fileDeleterFactory)
        {
            if (fileListCopierFactory == null)
            {
                throw new ArgumentNullException("FileListCopierFactory");
            }
            if (fileDeleterFactory == null)
            {
                throw new ArgumentNullException("FileDeleterFactory");
            }

            FileListCopierFactory = fileListCopierFactory;
            FileDeleterFactory = fileDeleterFactory;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // If the factory throws before a copier exists, UnHookFileCopier sees null and
                // skips the unsubscribe.
                SetFileCopier();

                return CopyFiles();
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error Copying Files: " + e.ToString()
                    };
            }
            finally
            {
                UnHookFileCopier();
            }
        }

        public OperationResult Revert()
        {
            try
            {
                SetFileDeleter();

                // The deleter's result is returned as is. What it deletes is decided by the
                // factory from the configuration, not from CopiedFiles.
                return FileDeleter.Delete();
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error Deleting Files: " + e.ToString()
                    };
            }
            finally
            {
                UnHookFileDeleter();
            }
        }

        private void SetFileCopier()
        {
            FileCopier = FileListCopierFactory.GetFileCopier(Configuration);
            HookUpFileCopier();
        }

        private void SetFileDeleter()
        {
            FileDeleter = FileDeleterFactory.GetFileDeleter(Configuration);
            HookUpFileDeleter();
        }

        protected void FileCopier_ProgressChanged(object sender, ProgressEventArgs e)
        {
            var handler = ProgressChanged;
            // Silent installs suppress forwarding. Otherwise the copier's percentage is passed
            // through under a fixed status text.
            if (handler != null && Configuration.IsSilentInstall == false)
            {
                handler(this, new ProgressEventArgs() { CurrentStateInfo = "Copying Files...", PercentComplete = e.PercentComplete });
            }
        }

        protected void FileDeleter_ProgressChanged(object sender, ProgressEventArgs e)
        {
            var handler = ProgressChanged;
            if (handler != null && Configuration.IsSilentInstall == false)
            {
                // The percentage is inverted so the bar runs backwards during revert. For example,
                // a deleter at 30 shows as 70.
                handler(this, new ProgressEventArgs() { CurrentStateInfo = "Deleting Files...", PercentComplete = 100 - e.PercentComplete });
            }
        }

        private OperationResult CopyFiles()
        {
            // The copy result's Error and Status go into a new OperationResult, and its completed
            // file list is kept in CopiedFiles.
            var copyResult = FileCopier.Copy();
            CopiedFiles = copyResult.CompletedFiles;

            return
                new OperationResult()
                {
                    Error = copyResult.Error,
                    Status = copyResult.Status
                };
        }

        private void HookUpFileCopier()
        {
            FileCopier.ProgressChanged += new EventHandler<ProgressEventArgs>(FileCopier_ProgressChanged);
        }

        private void UnHookFileCopier()
        {
            if (FileCopier != null)
            {
                // Removing a freshly created delegate still detaches the one added in
                // HookUpFileCopier, because delegates compare equal by target and method.
                FileCopier.ProgressChanged -= new EventHandler<ProgressEventArgs>(FileCopier_ProgressChanged);
            }
        }
        private void HookUpFileDeleter()
        {
            FileDeleter.ProgressChanged += new EventHandler<ProgressEventArgs>(FileDeleter_ProgressChanged);
        }

        private void UnHookFileDeleter()
        {
            if (FileDeleter != null)
            {
                FileDeleter.ProgressChanged -= new EventHandler<ProgressEventArgs>(FileDeleter_ProgressChanged);
            }
        }
    }
}
