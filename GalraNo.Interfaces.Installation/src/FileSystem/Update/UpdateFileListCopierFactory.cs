/*
 * Chooses how files are copied during an update, depending on the update step. Each branch pairs a
 * file list source with two directories and passes them, along with the shared file system
 * manager, to a new FileListCopier. Backing up lists files from the manifest in the install folder
 * and passes the install directory, then the backup directory. Restoring lists what sits in the
 * backup directory and passes the same two directories in reverse order. Any other action reads
 * the manifest from the process's current directory and pairs that directory with the install
 * folder.
 */
using System;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;

namespace GalraNo.Interfaces.Installation.FileSystem.Update
{
    public class UpdateFileListCopierFactory : IUpdateFileListCopierFactory
    {
        public UpdateFileListCopierFactory(IFileSystemManager fileSystemManager)
        {
            // A null manager is rejected here because every returned copier uses it, and so does
            // the directory listing in the restore branch.
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }
            FileSystemManager = fileSystemManager;
        }

        private IFileSystemManager FileSystemManager { get; set; }

        public IFileListCopier GetFileCopier(RosettaInstallConfiguration config, UpdateAction action)
        {
            switch (action)
            {
                case UpdateAction.BackingUpExistingFiles:
                    {
                        FileStreamProvider manifestFileStreamProvider = new FileStreamProvider(Path.Combine(config.InstallPath, "RosettaManifest.txt"));
                        InstallFileListProvider installFileListProvider = new InstallFileListProvider(manifestFileStreamProvider);
                        ExcludeConfigFileListProvider configFileExcludingProvider = new ExcludeConfigFileListProvider(installFileListProvider);
                        return new FileListCopier(FileSystemManager, configFileExcludingProvider, config.InstallPath, config.BackUpPath);
                    }
                case UpdateAction.RestoringBackedUpFiles:
                    {
                        // Restore lists the backup directory itself instead of reading a manifest,
                        // and no ExcludeConfigFileListProvider wrapper is applied.
                        DirectoryFileListProvider installedFilesProvider = new DirectoryFileListProvider(config.BackUpPath, FileSystemManager);
                        return new FileListCopier(FileSystemManager, installedFilesProvider, config.BackUpPath, config.InstallPath);
                    }
                default:
                    {
                        // Any action value other than the two above lands here, including values
                        // that are not defined in the enum.
                        string preScrambledDirectory = FileSystemManager.GetCurrentDirectory();
                        FileStreamProvider manifestFileStreamProvider = new FileStreamProvider(Path.Combine(preScrambledDirectory, "RosettaManifest.txt"));
                        InstallFileListProvider installFileListProvider = new InstallFileListProvider(manifestFileStreamProvider);
                        ExcludeConfigFileListProvider configFileExcludingProvider = new ExcludeConfigFileListProvider(installFileListProvider);
                        return new FileListCopier(FileSystemManager, configFileExcludingProvider, preScrambledDirectory, config.InstallPath);
                    }
            }
        }
    }
}
