/*
 * Creates desktop shortcuts as one undoable installation step and can delete them again.
 * LoadConfiguration must be called first, because Execute reads the stored configuration to decide
 * whether to act and passes it to the list provider to get the shortcut entries. The file path of
 * each shortcut that is created goes into AddedFiles, and Revert deletes exactly those paths
 * through the file system manager. Execute and Revert both catch every exception and return it as
 * a failed OperationResult instead of throwing.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallShortcutComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public InstallShortcutComponent(IShortcutCreator shortcutCreator, IShortcutInfoListProvider listProvider, IFileSystemManager fileSystemManager)
        {
            if (shortcutCreator == null)
            {
                throw new ArgumentNullException("ShortcutCreator");
            }
            if (listProvider == null)
            {
                throw new ArgumentNullException("ShortcutInfoListProvider");
            }
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            this.ShortcutCreator = shortcutCreator;
            this.ShortcutListProvider = listProvider;
            this.FileSystemManager = fileSystemManager;
            // AddedFiles starts empty and is shared between Execute, which appends to it, and
            // Revert, which reads it. Nothing ever clears it.
            this.AddedFiles = new List<string>();
        }

        private IShortcutCreator ShortcutCreator { get; set; }
        private IShortcutInfoListProvider ShortcutListProvider { get; set; }
        private IFileSystemManager FileSystemManager { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }
        private List<string> AddedFiles { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // When shortcuts are turned off, the step succeeds without raising progress or
                // recording anything, so a later Revert has no files to delete.
                if (!Configuration.ShouldCreateDesktopShortcuts)
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Success
                    };
                }

                UpdateProgress("Creating Shortcuts...");

                var shortcutInfoList = ShortcutListProvider.GetShortcutInfoList(Configuration);
                // An exception from any creation ends the loop early. Shortcuts made before it
                // stay recorded, so Revert can still remove them.
                foreach (ShortcutInfo shortcutInfo in shortcutInfoList)
                {
                    CreateShortCut(shortcutInfo);
                }

                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception ex)
            {
                // Concatenating the exception puts its ToString output, with type, message and
                // stack trace, into the error text.
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Creating Shortcuts: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                UpdateProgress("Removing Shortcuts...");

                // Deletion stops at the first exception, which leaves later paths in place and
                // reports failure. AddedFiles is not emptied, so a repeated Revert walks the full
                // list again.
                foreach (var file in AddedFiles)
                {
                    DeleteShortcut(file);
                }

                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Deleting Shortcuts: " + ex
                };
            }
        }

        private void CreateShortCut(ShortcutInfo shortcutInfo)
        {
            this.ShortcutCreator.CreateShortcut(shortcutInfo.ExecutablePath, shortcutInfo.ShortcutFilePath);
            // The path is recorded only after CreateShortcut returns, so a shortcut whose creation
            // threw is never passed to Revert.
            AddedFiles.Add(shortcutInfo.ShortcutFilePath);
        }

        private void DeleteShortcut(string filePath)
        {
            this.FileSystemManager.DeleteFile(filePath);
        }

        // ReSharper disable once InconsistentNaming
        protected void UpdateProgress(string description)
        {
            // Every report carries PercentComplete of -1 and a text description. With no
            // subscribers, nothing is raised.
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs
                {
                    CurrentStateInfo = description,
                    PercentComplete = -1
                });
            }
        }
    }
}
