using System;
using System.IO;
using System.Diagnostics.CodeAnalysis;


namespace A
{
    /// <summary>
    /// Represents the embedded files.
    /// </summary>
    internal class EmbeddedData : IDisposable, ICloneable
    {
        #region Private Fields

        private bool mDisposed;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="EmbeddedData"/> class that contains the given Stream.
        /// </summary>
        /// <param name="stream">The source stream.</param>
        /// <param name="memoryStream">True if this embedded data object should be stored in memory;
        /// False if this embedded data object should be stored on file.</param>
        public EmbeddedData(Stream stream, bool memoryStream)
        {
            // Data is copied once at construction, so later changes to the source stream are not
            // seen; the source is read from its current position, not rewound.
            if (memoryStream)
            {
                Stream = new MemoryStream();
            }
            else
            {
                // A fresh GUID prefix keeps two temp files for the same source name from colliding
                // in the shared temp folder.
                string fileName = Guid.NewGuid().ToString();
                FileStream fs = stream as FileStream;

                if (fs != null)
                {
                    // Name is set only when the source is a FileStream; GetFileName drops the
                    // directory so the temp path stays inside the temp folder.
                    fileName += Path.GetFileName(Name = fs.Name);
                }

                string shed = Path.Combine(Path.GetTempPath(), fileName);
                // FileMode.Create truncates any existing file of that name; the file is removed
                // again by Cleanup.
                Stream = new FileStream(shed, FileMode.Create);
            }

            // Copies in chunks of 65535 bytes until Read returns 0, so sources of any length are
            // handled without loading them whole.
            byte[] buff = new byte[0xFFFF];
            int bytes = stream.Read(buff, 0, buff.Length);
            while (bytes > 0)
            {
                Stream.Write(buff, 0, bytes);
                bytes = stream.Read(buff, 0, buff.Length);
            }
        }

        /// <summary>
        /// Prevents a default instance of the <see cref="EmbeddedData"/> class from being created.
        /// </summary>
        private EmbeddedData()
        {
        }

        /// <summary>
        /// Releases unmanaged resources and performs other cleanup operations before the instance is
        /// reclaimed by the garbage collector.
        /// </summary>
        ~EmbeddedData()
        {
            Cleanup();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the OLE or ActiveX object data stream.
        /// </summary>
        /// <value>The stream representing the OLE or ActiveX object data.</value>
        public Stream Stream { get; private set; }

        /// <summary>
        /// Gets the OLE or ActiveX object name.
        /// </summary>
        /// <value>The name of the file the OLE or ActiveX object was read from; <b>null</b> if it was not read from a file.</value>
        public string Name { get; private set; }

        #endregion

        #region Public Methods

        /// <summary>
        /// Saves the OLE or ActiveX object data to the specified destination stream.
        /// </summary>
        /// <param name="stream">The destination stream to save this <b>OLEOrActiveXObject</b> to.</param>
        /// <returns><b>true</b> if the <b>OLEOrActiveXObject</b> is successfully saved to a stream, <b>false</b> otherwise</returns>
        public bool SaveAs(Stream stream)
        {
            if (stream == null)
            {
                return false;
            }

            try
            {
                // Sizing the destination first drops any old tail when it was longer than this
                // data; a stream that cannot seek or resize makes the method return false before
                // anything is written.
                stream.SetLength(Stream.Length);
                stream.Seek(0, SeekOrigin.Begin);
            }
            catch (IOException)
            {
                return false;
            }
            catch (NotSupportedException)
            {
                return false;
            }
            catch (ObjectDisposedException)
            {
                return false;
            }

            byte[] buff = new byte[0xFFFF];
            // Rewinding is required because the constructor leaves the position at the end;
            // without it nothing would be copied.
            Stream.Seek(0, SeekOrigin.Begin);
            int bytes = Stream.Read(buff, 0, buff.Length);
            while (bytes > 0)
            {
                stream.Write(buff, 0, bytes);
                bytes = Stream.Read(buff, 0, buff.Length);
            }

            return true;
        }

        #endregion

        #region IDisposable

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            Cleanup();
            GC.SuppressFinalize(this);
        }

        #endregion

        #region ICloneable

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        object ICloneable.Clone()
        {
            return Clone();
        }

        /// <summary>
        /// Create a clone of this instance.
        /// Note: This clone method doesn't dispose newly created obeject
        /// of this instance.  The Dispose method is the responsibility of the caller of this methor.
        /// </summary>
        /// <returns>Clone of this instance</returns>
        [SuppressMessage("Microsoft.Reliability", "CA2000:Dispose objects before losing scope",
            Justification = "No need to dispose in Clone method.")]
        public EmbeddedData Clone()
        {
            // The private constructor leaves Stream null, so both branches below must assign it
            // before the copy.
            EmbeddedData cloned = new EmbeddedData();

            // The clone keeps the same storage kind as this instance: memory stays in memory, a
            // file gets its own new temp file.
            if (Stream is MemoryStream)
            {
                cloned.Stream = new MemoryStream();
            }
            else
            {
                string fileName = Guid.NewGuid().ToString();

                // Only a non-empty Name is carried over; otherwise the clone's Name stays null.
                if (!string.IsNullOrEmpty(Name))
                {
                    fileName += Path.GetFileName(cloned.Name = Name);
                }

                string shed = Path.Combine(Path.GetTempPath(), fileName);
                cloned.Stream = new FileStream(shed, FileMode.Create);
            }           

            byte[] buff = new byte[0xFFFF];
            // Moves this instance's position to the end of the data as a side effect.
            Stream.Seek(0, SeekOrigin.Begin);
            int bytes = Stream.Read(buff, 0, buff.Length);
            while (bytes > 0)
            {
                cloned.Stream.Write(buff, 0, bytes);
                bytes = Stream.Read(buff, 0, buff.Length);
            }

            return cloned;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Cleans up this instance.
        /// </summary>
        private void Cleanup()
        {
            // The flag makes Cleanup run once even when both Dispose and the finalizer reach it.
            if (!mDisposed)
            {
                string fileName = null;
                // The path is read before Dispose so the temp file can be deleted after its handle
                // is closed.
                FileStream fs = Stream as FileStream;

                if (fs != null)
                {
                    fileName = fs.Name;
                }

                if (Stream != null)
                {
                    Stream.Dispose();
                }

                if (fileName != null)
                {
                    // Delete failures are ignored so disposing or finalizing never throws; the
                    // file may then remain on disk.
                    try
                    {
                        File.Delete(fileName);
                    }
                    catch (IOException)
                    {
                    }
                    catch (UnauthorizedAccessException)
                    {
                    }
                }              

                mDisposed = true;
            }
        }

        #endregion
    }
}
