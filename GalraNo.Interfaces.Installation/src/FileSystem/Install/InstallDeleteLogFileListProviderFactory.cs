namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Helpers;

    /// <summary>
    /// Represents a file list provider factory specific for the install.
    /// </summary>
    public class InstallDeleteLogFileListProviderFactory : IFileListProviderFactory
    {
        /// <summary>
        /// Constructs a new instance of the Install File List Provider Factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager.</param>
        public InstallDeleteLogFileListProviderFactory(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("fileSystemManager");
            }

            this.FileSystemManager = fileSystemManager;
        }

        /// <summary>
        /// Gets or sets the file system manager.
        /// </summary>
        private IFileSystemManager FileSystemManager
        {
            get;
            set;
        }

        /// <summary>
        /// Gets a file list provider for this installer.
        /// </summary>
        /// <param name="config">The rosetta configuration.</param>
        /// <returns>A file list provider for the install.</returns>
        public IFileListProvider GetFileListProvider(RosettaInstallConfiguration config)
        {
            // Files are listed from the archive log folder under the install path, the same folder
            // LogFileListDeleterFactory deletes from.
            var sourceDirectory = LogFileHelper.CreateFullArchivePath(config.InstallPath);
            
            return new LogDirectoryFileListProvider(sourceDirectory, this.FileSystemManager);
        }
    }
}
