namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts.Core;

    /// <summary>
    /// Represents a stream reader provider based on a specific file path.
    /// </summary>
    internal class FileStreamProvider : IStreamReaderProvider
    {
        /// <summary>
        /// Constructs a new instance of the File Stream Provider.
        /// </summary>
        /// <param name="filePath">The file path of the file to construct a stream reader on.</param>
        public FileStreamProvider(string filePath)
        {
            if (filePath == null)
            {
                throw new ArgumentNullException("FilePath");
            }

            this.FilePath = filePath;
        }

        /// <summary>
        /// Gets or sets the file path of the file to construct a stream reader on.
        /// </summary>
        private string FilePath { get; set; }

        /// <summary>
        /// Gets a stream reader based on a file stream.
        /// </summary>
        /// <returns>The file stream reader.</returns>
        public StreamReader GetStreamReader()
        {
            // The reader owns the stream, and disposing it closes the file. A missing file throws
            // here.
            return new StreamReader(File.Open(this.FilePath, FileMode.Open, FileAccess.Read));
        }
    }
}
