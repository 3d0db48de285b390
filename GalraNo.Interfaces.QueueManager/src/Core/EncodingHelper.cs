using System;
using System.Text;

namespace GalraNo.Interfaces.QueueManager.Core
{
    /// <summary>
    /// Base64 encode/decode utility function
    /// </summary>
    public class EncodingHelper
    {
        /// <summary>
        /// Gets the base64 byte array.
        /// </summary>
        /// <param name="base64EncodedString">The 64 encoded string.</param>
        /// <returns>byte[]</returns>
        public static byte[] GetBase64ByteArray(string base64EncodedString)
        {
            // Convert.FromBase64String throws FormatException on input that is not valid base64
            // and ArgumentNullException on null.
            var encoded = Convert.FromBase64String(base64EncodedString);

            return encoded;
        }

        /// <summary>
        /// Gets base64 string in ASCII format.
        /// </summary>
        /// <param name="base64EncodedString">The 64 encoded string.</param>
        /// <returns>ASCII format string</returns>
        public static string GetAsciiStringFromBase64String(string base64EncodedString)
        {
            var decoded = GetBase64ByteArray(base64EncodedString);

            // ASCII decoding turns every byte above 127 into '?', so non-ASCII text does not
            // survive.
            return Encoding.ASCII.GetString(decoded);
        }
    }
}
