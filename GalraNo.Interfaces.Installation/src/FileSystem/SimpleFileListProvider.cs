namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System.Collections.Generic;

    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a file list that is constructed from a given list.
    /// </summary>
    public class SimpleFileListProvider : IFileListProvider
    {
        /// <summary>
        /// Sets up a new instance of the Simple File List Provider.
        /// </summary>
        /// <param name="fileList">The file list.</param>
        public SimpleFileListProvider(List<string> fileList)
        {
            // The list is stored as given, without a copy or null check, so GetFileList can return
            // null, and Execute then reports that as a failure.
            this.FileList = fileList;
        }

        /// <summary>
        /// Gets or sets the file list.
        /// </summary>
        private List<string> FileList { get; set; }

        /// <summary>
        /// Gets the file list.
        /// </summary>
        /// <returns>The file list.</returns>
        public List<string> GetFileList()
        {
            return this.FileList;
        }
    }
}
