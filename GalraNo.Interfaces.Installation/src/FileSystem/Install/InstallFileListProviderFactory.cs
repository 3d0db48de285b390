/*
 * Builds the file list provider used for an install from a manifest file in the process's current
 * directory. The manifest path feeds a FileStreamProvider, an InstallFileListProvider reads from
 * that stream provider, and the result is wrapped in an ExcludeApplicationFileListProvider, which
 * is what callers receive.
 */
using System;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    public class InstallFileListProviderFactory : IFileListProviderFactory
    {
        public InstallFileListProviderFactory(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }
            FileSystemManager = fileSystemManager;
        }

        private IFileSystemManager FileSystemManager { get; set; }

        public IFileListProvider GetFileListProvider(RosettaInstallConfiguration config)
        {
            // The directory is read from the file system manager on every call, so the manifest
            // path follows whatever the current directory is at that moment.
            var installFileName = Path.Combine(FileSystemManager.GetCurrentDirectory(), "RosettaManifest.txt");
            var installFileStreamProvider = new FileStreamProvider(installFileName);
            var installFileListProvider = new InstallFileListProvider(installFileStreamProvider);
            return new ExcludeApplicationFileListProvider(installFileListProvider);


        }
    }
}
