/*
 * Reads a cached payload from a seekable stream whose first byte holds flags: the value 2 means
 * DES-encrypted data follows an 8-byte IV and an 8-byte key, and the value 8 means
 * deflate-compressed data. ReadBytes decrypts into one shared memory buffer, then inflates from
 * that buffer (or straight from the source) into a second shared buffer. It returns a copy of the
 * output from the last stage that ran. Both buffers are static, so each call holds a single lock
 * for its whole run. Length and Position are read from the source, so it must support seeking.
 */
using System;
using System.Linq;
using System.Text;
using System.Globalization;
using System.Security.Cryptography;
using System.IO;
using System.Reflection;

namespace A
{
    internal class CacheStreamReader
    {
        private const int PACKAGE_SECURE = 2;
        private const int PACKAGE_COMPRESS = 8;

        /// <summary>
        /// Guards the two shared buffers below. Without the lock, two calls could reset and
        /// overwrite each other's data in the middle of a read.
        /// </summary>
        private static readonly object syncObject = new object();
        /// <summary>
        /// Reused on every call and emptied with SetLength(0) before use. ToArray returns a new
        /// array, so the caller's bytes do not change when the buffer is reused.
        /// </summary>
        private static readonly MemoryStream deflateMemoryStream = new MemoryStream(0);
        private static readonly MemoryStream decryptMemoryStream = new MemoryStream(0);

        internal static byte[] ReadBytes(Stream reader)
        {
            lock (syncObject)
            {
                byte[] bytes;
                Stream stream = reader;
                MemoryStream outStream = null;
                // Reading the flag byte here moves the stream past it, so all later reads begin at
                // offset 1.
                ushort info = (ushort)reader.ReadByte();

                if ((info & PACKAGE_SECURE) > 0)
                {
                    // Layout when encrypted: flag byte, 8 IV bytes, 8 key bytes, then ciphertext
                    // up to the end of the stream.
                    byte[] vector = new byte[8];
                    reader.Read(vector, 0, 8);
                    DESCryptoServiceProvider crypto = new DESCryptoServiceProvider();
                    crypto.IV = vector;
                    byte[] key = new byte[8];
                    reader.Read(key, 0, 8);
                    bool emptyKey = true;
                    foreach (byte b in key)
                    {
                        if (b != 0x00)
                        {
                            emptyKey = false;
                            break;
                        }
                    }
                    // When all eight stored key bytes are zero, the key is taken from the
                    // executing assembly's public key token, which is also 8 bytes long.
                    if (emptyKey)
                    {
                        key = GetPublicKeyTokenBytes(Assembly.GetExecutingAssembly());
                    }
                    crypto.Key = key;

                    decryptMemoryStream.SetLength(0);
                    decryptMemoryStream.Position = 0;
                    ICryptoTransform transform = crypto.CreateDecryptor();
                    int inputBlockSize = transform.InputBlockSize;
                    byte[] frame = new byte[transform.OutputBlockSize];
                    byte[] data = new byte[transform.InputBlockSize];
                    // Tracks how many bytes have been consumed. It starts at 17 after the flag, IV
                    // and key.
                    int index = (int)reader.Position;
                    int read;

                    // The strict less-than leaves the last block for TransformFinalBlock, which
                    // removes padding. With a 41-byte stream, index goes 17, 25, 33, and the loop
                    // stops because 33+8 is not below 41. The final 8 bytes then go through
                    // TransformFinalBlock.
                    while (index + inputBlockSize < reader.Length)
                    {
                        read = reader.Read(data, 0, inputBlockSize);
                        int count = transform.TransformBlock(data, 0, inputBlockSize, frame, 0);
                        decryptMemoryStream.Write(frame, 0, count);
                        index += inputBlockSize;
                    }

                    read = reader.Read(data, 0, (int)(reader.Length - index));
                    byte[] lastBytes = transform.TransformFinalBlock(data, 0, (int)(reader.Length - index));
                    decryptMemoryStream.Write(lastBytes, 0, lastBytes.Length);
                    // Rewinds the plaintext so the inflate stage, or the final ToArray, sees all
                    // of it from the start.
                    stream = decryptMemoryStream;
                    stream.Position = 0;
                    outStream = decryptMemoryStream;
                }

                if ((info & PACKAGE_COMPRESS) > 0)
                {
                    try
                    {
                        deflateMemoryStream.SetLength(0);
                        deflateMemoryStream.Position = 0;
                        // Inflates from the decrypted buffer when flag 2 was set. Otherwise it
                        // inflates directly from the source stream, just past the flag byte.
                        System.IO.Compression.DeflateStream zipStream = new System.IO.Compression.DeflateStream(stream, System.IO.Compression.CompressionMode.Decompress);
                        int buffersize = 1000;
                        int read;
                        byte[] buffer = new byte[buffersize];
                        do
                        {
                            read = zipStream.Read(buffer, 0, buffersize);
                            if (read > 0)
                            {
                                deflateMemoryStream.Write(buffer, 0, read);
                            }
                        }
                        while (read > 0);
                        outStream = deflateMemoryStream;
                    }
                    catch (Exception)
                    {
                    }
                }
                // outStream is null only when neither stage produced output. In that case the
                // bytes after the flag byte are returned unchanged.
                if (outStream != null)
                {
                    bytes = outStream.ToArray();
                }
                else
                {
                    byte[] tmp = new byte[reader.Length - reader.Position];
                    int read = reader.Read(tmp, 0, tmp.Length);
                    bytes = tmp;
                }

                return bytes;
            }
        }

        /// <summary>
        /// Returns the token's 8 bytes in the order the hex digits are written. It returns null
        /// when the name has no token, the token reads "null", or parsing throws.
        /// </summary>
        private static byte[] GetPublicKeyTokenBytes(Assembly assembly)
        {
            try
            {
                string name = assembly.FullName;
                int pos = name.IndexOf("PublicKeyToken=");
                if (pos < 0)
                {
                    pos = name.IndexOf("publickeytoken=");
                }
                if (pos < 0)
                {
                    return null;
                }
                // 15 is the length of "PublicKeyToken=", so pos now points at the first hex digit.
                pos += 15;
                if (name[pos] == 'n' || name[pos] == 'N')
                {
                    return null;
                }
                string publicKeyTokenString = name.Substring(pos, 16);
                // HexNumber parses the 16 digits as one 64-bit value. BitConverter writes it least
                // significant byte first on little-endian hosts, and the Reverse restores the
                // digit order. For example, "0102030405060708" becomes bytes 01, 02, … 08.
                long publicKey = long.Parse(publicKeyTokenString, NumberStyles.HexNumber);
                byte[] publicKeyRaw = BitConverter.GetBytes(publicKey);
                Array.Reverse(publicKeyRaw);
                return publicKeyRaw;
            }
            catch
            {
            }
            return null;
        }
    }
}
