namespace A
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;

    /// <summary>
    /// Defines possible interaction with stream.
    /// </summary>
    internal class SVC : IDisposable, ICloneable
    {
        #region Fields

        /// <summary>
        /// Internal tracking value indicating whether the object has been disposed or not.
        /// </summary>
        private bool disposed;

        /// <summary>
        /// Holds either a MemoryStream or a FileStream on a temporary file. Clone and
        /// ReleaseResources decide what to do by this runtime type.
        /// </summary>
        private Stream stream;

        /// <summary>
        /// Set only when the source was a FileStream. Used to give clones a recognizable temp file
        /// name.
        /// </summary>
        private string name;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="SVC"/>
        /// class with specified parameters making a copy of existing stream.
        /// </summary>
        /// <param name="sourceStream">The current stream used as source for the copy.</param>
        /// <param name="alwaysUseMemory">Indicating whether the data should always be stored in memory or not.</param>
        public SVC(Stream sourceStream, bool alwaysUseMemory)
        {
            // Copy data to the stream.
            if (alwaysUseMemory)
            {
                this.Stream = new MemoryStream();
            }
            else
            {
                // Prepare parameters of file-stream.
                string fileName = Guid.NewGuid().ToString();

                // Check if file name is using default naming.
                FileStream currentFileStream = sourceStream as FileStream;
                if (currentFileStream != null)
                {
                    // The assignment inside the call also saves the source's path. The GUID prefix
                    // keeps temp names unique even when sources share a name.
                    fileName += Path.GetFileName(this.Name = currentFileStream.Name);
                }

                // Check if there is a need to create an underlaying file.
                string tempFolderPath = Path.Combine(Path.GetTempPath(), fileName); // NOTE: It will fail at 255th char.
                // FileMode.Create overwrites any file already at this path.
                this.Stream = new FileStream(tempFolderPath, FileMode.Create);
            }

            // Do a primitive buffered copy.
            byte[] buffer = new byte[65535];

            // Copying starts at the source's current position, not at its beginning, and the new
            // stream's position is left at its end.
            int readCount = sourceStream.Read(buffer, 0, buffer.Length);
            while (readCount > 0)
            {
                this.Stream.Write(buffer, 0, readCount);
                readCount = sourceStream.Read(buffer, 0, buffer.Length);
            }
        }

        /// <summary>
        /// Prevents a default instance of the <see cref="SVC"/> class from being created.
        /// </summary>
        private SVC()
        {
        }

        /// <summary>
        /// Finalizes an instance of the <see cref="SVC" /> class.
        /// </summary>
        ~SVC()
        {
            // The finalizer still deletes the temp file when Dispose is never called.
            this.ReleaseResources();
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the stream.
        /// </summary>
        /// <value>
        /// An instance of <see cref="Stream"/> class.
        /// </value>
        public Stream Stream
        {
            get
            {
                return this.stream;
            }

            private set
            {
                this.stream = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the stream.
        /// </summary>
        /// <value>
        /// An instance of <see cref="string"/> class representing the name of the stream.
        /// </value>
        public string Name
        {
            get
            {
                return this.name;
            }

            private set
            {
                this.name = value;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Copies the data of the stream to the target stream.
        /// </summary>
        /// <param name="target">The target stream.</param>
        /// <returns>True if copy was successful, false otherwise.</returns>
        /// <remarks>Method attempts to restore position at the beginning of the stream.</remarks>
        public bool E(Stream target)
        {
            if (target == null)
            {
                return false;
            }

            try
            {
                // Resize.
                // Note: Don't attempt to set this while any active window is open. And, this may take a while if the window was large.
                // Ref: http://msdn.microsoft.com/en-us/library/9b058c91(vs.80).aspx
                target.SetLength(this.Stream.Length);

                // Make sure the pointer is at the beginning.
                target.Seek(0, SeekOrigin.Begin);
            }
            catch (IOException)
            {
                // Could not output data.
                return false;
            }
            catch (NotSupportedException)
            {
                // Could not output data.
                return false;
            }
            catch (ObjectDisposedException)
            {
                // Could not output data.
                return false;
            }

            // Do a primitive buffered copy.
            byte[] buffer = new byte[65535];

            // The internal stream is rewound on every call, so earlier reads or writes don't
            // change what gets copied.
            this.Stream.Seek(0, SeekOrigin.Begin);
            int readCount = this.Stream.Read(buffer, 0, buffer.Length);
            while (readCount > 0)
            {
                target.Write(buffer, 0, readCount);
                readCount = this.Stream.Read(buffer, 0, buffer.Length);
            }

            // Done successfully.
            return true;
        }

        /// <summary>
        /// Releases all the resources used by the object.
        /// </summary>
        public void Dispose()
        {
            this.ReleaseResources();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        object ICloneable.Clone()
        {
            return this.F();
        }

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        [SuppressMessage("Microsoft.Reliability", "CA2000:Dispose objects before losing scope", Justification = "No need to dispose in Clone method.")]
        public SVC F()
        {
            // The private constructor skips the copy, so the branches below choose the storage.
            SVC clone = new SVC();

            // Copy data to the stream.
            if (this.Stream is MemoryStream)
            {
                clone.Stream = new MemoryStream();
            }
            else
            {
                // Prepare parameters of file-stream.
                string fileName = Guid.NewGuid().ToString();

                if (string.IsNullOrEmpty(this.Name) == false)
                {
                    // Name is copied only when it is set, which happens when the source began as a
                    // file.
                    fileName += Path.GetFileName(clone.Name = this.Name);
                }

                // Check if there is a need to create an underlaying file.
                string tempFolderPath = Path.Combine(Path.GetTempPath(), fileName); // NOTE: It will fail at 255th char.
                clone.Stream = new FileStream(tempFolderPath, FileMode.Create);
            }

            // Do a primitive buffered copy.
            byte[] buffer = new byte[65535];

            // Copying changes the position of this stream, and the returned position is not
            // restored afterwards.
            long position = this.Stream.Seek(0, SeekOrigin.Begin);
            int readCount = this.Stream.Read(buffer, 0, buffer.Length);
            while (readCount > 0)
            {
                clone.Stream.Write(buffer, 0, readCount);
                readCount = this.Stream.Read(buffer, 0, buffer.Length);
            }

            // Done successfully.
            return clone;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Releases all the resources used by the current instance of the <see cref="SVC"/> class.
        /// </summary>
        /// <remarks>
        /// This method is necessary because implementation explicitly defines a private method overload with the <see cref="Dispose()" /> method.
        /// </remarks>
        private void ReleaseResources()
        {
            if (!this.disposed)
            {
                string tempName = null;

                // Close the stream (try to clean if stream is not closed properly).
                FileStream fileStream = this.Stream as FileStream;
                if (fileStream != null)
                {
                    tempName = fileStream.Name;
                }

                // The stream must be closed before File.Delete, or the open handle blocks the
                // delete.
                if (this.Stream != null)
                {
                    this.Stream.Dispose();
                }

                // Remove temp file.
                if (tempName != null)
                {
                    try
                    {
                        File.Delete(tempName);
                    }
                    catch (IOException)
                    {
                        // The file could not be deleted.
                    }
                    catch (UnauthorizedAccessException)
                    {
                        // The file could not be deleted.
                    }
                }

                // Set even when the delete fails, so a later Dispose or the finalizer never tries
                // again.
                this.disposed = true;
            }
        }

        #endregion
    }
}
