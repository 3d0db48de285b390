namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.Collections.Generic;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
  
    /// <summary>
    /// Represents a file list provider obtained from a text stream containing file paths.
    /// </summary>
    public class InstallFileListProvider : IFileListProvider
    {
        /// <summary>
        /// Constructs a new instance of the Install File List Provider.
        /// </summary>
        /// <param name="streamReaderProvider">The provider to get the file list from.</param>
        public InstallFileListProvider(IStreamReaderProvider streamReaderProvider)
        {
            if (streamReaderProvider == null)
            {
                throw new ArgumentNullException("StreamReaderProvider");
            }

            this.StreamReaderProvider = streamReaderProvider;
        }

        /// <summary>
        /// Gets or sets the stream reader provider to get a file list from.
        /// </summary>
        private IStreamReaderProvider StreamReaderProvider { get; set; }

        /// <summary>
        /// Gets a value indicating if the list has been loaded or not.
        /// </summary>
        private bool FileListLoaded { get; set; }

        /// <summary>
        /// Gets or sets the file list of all files stored in this instance.
        /// </summary>
        private List<string> FileList { get; set; }

        /// <summary>
        /// Gets the file list.
        /// </summary>
        public List<string> GetFileList()
        {
            // The list is read once and cached, so later changes to the stream's source are not
            // seen.
            if (!this.FileListLoaded)
            {
                this.LoadFileList();
            }

            return this.FileList;
        }

        /// <summary>
        /// Loads the file list.
        /// </summary>
        private void LoadFileList()
        {
            this.FileList = new List<string>();

            using (StreamReader streamReader = this.StreamReaderProvider.GetStreamReader())
            {
                while (!streamReader.EndOfStream)
                {
                    this.ReadLine(streamReader);
                }
            }

            this.FileListLoaded = true;
        }

        /// <summary>
        /// Reads a line from the file stream reader.
        /// </summary>
        /// <param name="streamReader">The stream reader to read from.</param>
        private void ReadLine(StreamReader streamReader)
        {
            // A blank line becomes an empty entry. Duplicates are dropped with a case-sensitive
            // match, and the order of first appearance is kept.
            string line = streamReader.ReadLine().Trim();

            if (!this.FileList.Contains(line))
            {
                this.FileList.Add(line);
            }
        }
    }
}
