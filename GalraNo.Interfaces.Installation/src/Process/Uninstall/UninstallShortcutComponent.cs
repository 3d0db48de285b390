/*
 * Deletes the shortcut files listed for the current install configuration during uninstall. The
 * constructor rejects null dependencies. LoadConfiguration stores the configuration that Execute
 * hands to the shortcut list provider, and Execute deletes each listed file through the file
 * system manager. Errors on single files are ignored, a failure to get the list becomes a Failure
 * result, and Revert recreates nothing.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallShortcutComponent : IProcessComponent, IProgressEventHandler
    {
        public UninstallShortcutComponent(IShortcutInfoListProvider listProvider, IFileSystemManager fileSystemManager)
        {
            if (listProvider == null)
            {
                throw new ArgumentNullException("ShortcutInfoListProvider");
            }
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            ShortcutListProvider = listProvider;
            FileSystemManager = fileSystemManager;
        }

        private IShortcutInfoListProvider ShortcutListProvider { get; set; }
        private IFileSystemManager FileSystemManager { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            OperationResult result;

            try
            {
                UpdateProgress("Removing Shortcuts...");

                // Configuration is set only by LoadConfiguration, so that call must come first;
                // the provider receives whatever it holds.
                var shortcuts = ShortcutListProvider.GetShortcutInfoList(Configuration);
                foreach (var shortcut in shortcuts)
                {
                    DeleteShortcut(shortcut);
                }

                result = new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                // Only exceptions from getting or enumerating the list reach here, since
                // DeleteShortcut discards its own; the full exception text, not just the message,
                // is appended.
                result = new OperationResult { Status = OperationStatus.Failure, Error = "Error Deleting Shortcuts: " + e };
            }

            return result;
        }

        public OperationResult Revert()
        {
            // Deleted shortcuts are not restored, so rollback always reports success.
            return new OperationResult { Status = OperationStatus.Success };
        }

        private void DeleteShortcut(ShortcutInfo shortcutInfo)
        {
            // Any exception from deleting one file is discarded, so the loop goes on with the next
            // shortcut and a file that cannot be deleted does not fail the step.
            try
            {
                FileSystemManager.DeleteFile(shortcutInfo.ShortcutFilePath);
            }
            catch
            {
            }
        }

        #region IProgressEventHandler Implementation

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        protected void UpdateProgress(string description)
        {
            if (ProgressChanged != null)
            {
                var args = new ProgressEventArgs { CurrentStateInfo = description, PercentComplete = -1 };
                ProgressChanged(this, args);
            }
        }
        #endregion
    }
}
