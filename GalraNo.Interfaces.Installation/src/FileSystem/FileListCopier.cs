namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a copy tool for all the files contained in a file list provider to a destination directory.
    /// </summary>
    public class FileListCopier : BaseFileListAction, IFileListCopier
    {
        /// <summary>
        /// Sets up a new instance of the File List Copier.
        /// </summary>
        /// <param name="fileSystem">The file system manager to use.</param>
        /// <param name="fileListProvider">The file list containing all files to be copied.</param>
        /// <param name="sourceDirectory">The source directory of the files to be copied.</param>
        /// <param name="destinationDirectory">The destination directory of the files to be copied.</param>
        public FileListCopier(
            IFileSystemManager fileSystem,
            IFileListProvider fileListProvider,
            string sourceDirectory,            
            string destinationDirectory)
            : base(fileSystem, fileListProvider, sourceDirectory)
        {
            if (destinationDirectory == null)
            {
                throw new ArgumentNullException("DestinationDirectory");
            }

            this.DestinationDirectory = destinationDirectory;
        }

        /// <summary>
        /// Gets the destination directory for this lcass.
        /// </summary>
        public string DestinationDirectory { get; protected set; }
        
        /// <summary>
        /// Performs the file list copy.
        /// </summary>
        /// <returns>The results of the file list copy.</returns>
        public FileListActionResult Copy()
        {
            // Any existing destination file is overwritten. The first failure ends the copy
            // through Execute's catch, and the files after it are left uncopied.
            return this.Execute();
        }

        /// <summary>
        /// Checks the paths to make sure they all exist.
        /// </summary>
        protected override void CheckPaths()
        {
            // The source is checked first, so a missing source is reported before a missing
            // destination.
            base.CheckPaths();

            if (!this.FileSystemManager.DirectoryExists(this.DestinationDirectory))
            {
                throw new Exception("Destination Path (" + this.DestinationDirectory + ") does not exist.");
            }
        }

        /// <summary>
        /// Copies the specified file.
        /// </summary>
        /// <param name="fileName">The file to copy.</param>
        protected override void TakeAction(string fileName)
        {
            // Get Source and Destination File
            string sourceFilePath = Path.Combine(this.SourceDirectory, fileName);
            // File names are joined onto both directories, so a nested relative name needs its
            // folder to already exist under the destination.
            string destinationFilePath = Path.Combine(this.DestinationDirectory, fileName);
                
            // Copy the file
            this.FileSystemManager.CopyFile(sourceFilePath, destinationFilePath, true);
        }
    }
}
