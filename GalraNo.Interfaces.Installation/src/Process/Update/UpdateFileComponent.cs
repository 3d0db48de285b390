/*
 * Copies the new version's files over the installation and passes the copier's progress on to its
 * own subscribers. Execute gets an Updating-mode copier from the factory, subscribes to its
 * ProgressChanged, runs Copy and returns the copier's status and error. The finally block detaches
 * the handler whatever the outcome. Copier progress is relabelled "Copying Files..." and is
 * dropped during a silent install. Revert copies nothing; it only reports a status and returns
 * Success.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;
using GalraNo.Interfaces.Installation.Contracts.Process;
using System;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class UpdateFileComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private RosettaInstallConfiguration Configuration { get; set; }

        private IUpdateFileListCopierFactory CopierFactory { get; set; }

        /// <summary>
        /// Holds the copier from the latest Execute and stays set after it returns; the next
        /// Execute replaces it.
        /// </summary>
        private IFileListCopier FileCopier { get; set; }
        public UpdateFileComponent(IUpdateFileListCopierFactory copierFactory)
        {
            if (copierFactory == null)
            {
                throw new ArgumentNullException("CopierFactory");
            }

            CopierFactory = copierFactory;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                SetFileCopier();
                return CopyFiles();
            }
            catch (Exception e)
            {
                // Exceptions from the factory or from Copy become a Failure result, and the
                // finally block still runs before that result is returned.
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Copying Files: " + e };
            }
            finally
            {
                // Unhooking here stops a finished copier from raising events into this component;
                // the null check covers a factory call that threw before any copier was stored.
                UnHookUpFileCopier();
            }
        }

        public OperationResult Revert()
        {
            OnProgressChanged("Restoring Previous Version...");
            return new OperationResult { Status = OperationStatus.Success };
        }

        private void SetFileCopier()
        {
            FileCopier = CopierFactory.GetFileCopier(Configuration, UpdateAction.Updating);
            HookUpFileCopier();
        }

        private void HookUpFileCopier()
        {
            FileCopier.ProgressChanged += FileCopier_ProgressChanged;
        }

        private void UnHookUpFileCopier()
        {
            if (FileCopier != null)
            {
                FileCopier.ProgressChanged -= FileCopier_ProgressChanged;
            }
        }

        protected void FileCopier_ProgressChanged(object sender, ProgressEventArgs e)
        {
            // Forwarding needs Configuration to be loaded; when IsSilentInstall is true nothing is
            // raised, but the copy still goes on.
            if (ProgressChanged != null && !Configuration.IsSilentInstall)
            {
                // Only the percentage is kept from the copier's event; the state text is replaced
                // and the sender becomes this component.
                OnProgressChanged(new ProgressEventArgs { CurrentStateInfo = "Copying Files...", PercentComplete = e.PercentComplete });
            }
        }

        protected virtual void OnProgressChanged(string status)
        {
            // Plain status messages carry -1 in PercentComplete rather than a percentage.
            OnProgressChanged(new ProgressEventArgs
            {
                CurrentStateInfo = status,
                PercentComplete = -1
            });
        }

        protected virtual void OnProgressChanged(ProgressEventArgs e)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, e);
            }
        }

        private OperationResult CopyFiles()
        {
            FileListActionResult copyFileResult = FileCopier.Copy();

            return new OperationResult
            {
                Error = copyFileResult.Error,
                Status = copyFileResult.Status
            };
        }
    }
}
