using System;
using System.IO;

namespace Dorrezo.Sdk.Common
{
    /// <summary>
    /// A simple abstraction over binary data. 
    /// </summary>
    [Serializable]
    public abstract class BinaryData
    {
        /// <summary>
        /// Returns the contents of this instance as a byte array.
        /// </summary>
        /// <returns>The bytes.</returns>
        public abstract byte[] GetBytes();

        /// <summary>
        /// Writes the bytes for this bytestream to a disk file.
        /// </summary>
        /// <param name="fullFileName">Absolute file path.</param>
        public abstract void WriteToFile(string fullFileName);

        /// <summary>
        /// Returns a byte stream of the data contained in this instance.
        /// </summary>
        public abstract Stream GetDataStream();
    }
}
