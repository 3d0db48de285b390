namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;

    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a file list provider that is used to exclude certain files from a list.
    /// </summary>
    public class ExclusionFileListProvider : IFileListProvider
    {
        /// <summary>
        /// Sets up a new instance of the Exclusion File List Provider
        /// </summary>
        /// <param name="fileListProvider">The file list provider all files come from.</param>
        public ExclusionFileListProvider(IFileListProvider fileListProvider)
            : this(fileListProvider, new List<string>())
        {
        }

        /// <summary>
        /// Sets up a new instance of the Exclusion File List Provider
        /// </summary>
        /// <param name="fileListProvider">The file list provider all files come from.</param>
        /// <param name="excludeFileList">The list of files to exclude from the file list.</param>
        public ExclusionFileListProvider(IFileListProvider fileListProvider, List<string> excludeFileList)
        {
            if (fileListProvider == null)
            {
                throw new ArgumentNullException("FileListProvider");
            }

            // An empty exclusion list is allowed and passes every file through. A null list is
            // rejected.
            if (excludeFileList == null)
            {
                throw new ArgumentNullException("ExcludeFileList");
            }

            this.FileListProvider = fileListProvider;
            this.ExcludeFileList = excludeFileList;
        }

        /// <summary>
        /// Gets or sets the list of files that should be excluded from the file list.
        /// </summary>
        protected List<string> ExcludeFileList { get; set; }

        /// <summary>
        /// Gets or sets the file list provider used to feed the original file list to this class.
        /// </summary>
        protected IFileListProvider FileListProvider { get; set; }        

        /// <summary>
        /// Gets the file list without the excluded files.
        /// </summary>
        public List<string> GetFileList()
        {            
            // The comparison ignores case but matches only whole strings, so an entry written with
            // a path prefix is not excluded by a bare file name.
            return this.FileListProvider.GetFileList().Where(f => !this.ExcludeFileList.Contains(f, StringComparer.CurrentCultureIgnoreCase)).ToList();
        }
    }
}
