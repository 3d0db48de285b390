namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Deletes all files in the file list provider from a directory.
    /// </summary>
    public class FileListDeleter : BaseFileListAction, IFileListDeleter
    {
        /// <summary>
        /// Sets up an instance of the File List Deleter.
        /// </summary>
        /// <param name="fileSystem">The file system manager to use.</param>
        /// <param name="fileListProvider">The file list to delete.</param>
        /// <param name="sourceDirectory">The destination directory to delete</param>
        public FileListDeleter(
            IFileSystemManager fileSystem,
            IFileListProvider fileListProvider,
            string sourceDirectory)
            : base(fileSystem, fileListProvider, sourceDirectory)
        {            
        }

        /// <summary>
        /// Performs the file list deletion.
        /// </summary>
        /// <returns>The result of the file list deletion.</returns>
        public FileListActionResult Delete()
        {
            return this.Execute();
        }

        /// <summary>
        /// Deletes the specified file.
        /// </summary>
        /// <param name="fileName">The file to delete.</param>
        protected override void TakeAction(string fileName)
        {
            // Delete errors are collected rather than thrown, so one locked file does not stop the
            // rest of the list. The result still reports Failure at the end.
            try
            {
                // Get Source and Destination File
                string sourceFilePath = Path.Combine(this.SourceDirectory, fileName);

                // Delete the file
                if (this.FileSystemManager.FileExists(sourceFilePath))
                {
                    this.FileSystemManager.DeleteFile(sourceFilePath);
                }
            }
            catch (Exception ex)
            {
                this.ErrorList.Add("Error Deleting File " + fileName + ": " + ex);
            }
        }
    }
}
