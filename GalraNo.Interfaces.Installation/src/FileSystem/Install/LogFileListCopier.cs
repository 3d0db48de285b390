namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a copy tool for all the files contained in a log file list provider to a destination directory.
    /// </summary>
    public class LogFileListCopier : FileListCopier
    {
        /// <summary>
        /// Constructs a new instance of the Log File List Copier.
        /// </summary>
        /// <param name="fileSystem">The file system manager to use.</param>
        /// <param name="fileListProvider">The file list  of log files to be copied.</param>
        /// <param name="sourceDirectory">The source directory of the  log files to be copied.</param>
        /// <param name="destinationDirectory">The destination directory of the log files to be copied.</param>
        public LogFileListCopier(
            IFileSystemManager fileSystem, 
            IFileListProvider fileListProvider, 
            string sourceDirectory, 
            string destinationDirectory) 
                : base(fileSystem, fileListProvider, sourceDirectory, destinationDirectory)
        {
        }

        /// <summary>
        /// Copies the specified log file.
        /// </summary>
        /// <param name="fileName">The file to copy.</param>
        protected override void TakeAction(string fileName)
        {
            // Get Source and Destination File
            string sourceFilePath = Path.Combine(this.SourceDirectory, fileName);
            string destinationFilePath = Path.Combine(this.DestinationDirectory, fileName);

            // Check for duplicate files which are a result of binding
            if (this.FileSystemManager.FileExists(destinationFilePath))
            {
                // A file name clash is resolved by adding a timestamp prefix such as
                // 240131235959_app.log. Two clashes within the same second would overwrite each
                // other.
                destinationFilePath = Path.Combine(
                    this.DestinationDirectory, 
                    string.Format("{0}_{1}", DateTime.Now.ToString("yyMMddHHmmss"), fileName));
            }

            // Copy the file
            this.FileSystemManager.CopyFile(sourceFilePath, destinationFilePath, true);
        }

        /// <summary>
        /// Checks the paths to make sure they all exist.
        /// </summary>
        protected override void CheckPaths()
        {
            // Destination MUST exist.
            if (!this.FileSystemManager.DirectoryExists(this.DestinationDirectory))
            {
                // Only the destination is enforced here, and the base source check is deliberately
                // not called.
                throw new Exception("Destination Path (" + this.DestinationDirectory + ") does not exist.");
            }

            // Source does not have to exist
            this.FileSystemManager.DirectoryExists(this.SourceDirectory);
        }
    }
}
