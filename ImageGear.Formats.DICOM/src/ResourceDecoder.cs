/*
 * Turns a manifest resource stream into a byte array by reading one leading flag byte and then
 * optionally DES-decrypting and Deflate-decompressing the rest. Flag mask 2 selects decryption and
 * mask 8 selects decompression; when both are set, decompression reads the decrypted bytes. The
 * work goes through two static MemoryStreams that every call reuses, so Decode holds a lock for
 * its whole run.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Security.Cryptography;
namespace A
{
	internal class ResourceDecoder
	{
		private static readonly object SyncRoot = new object();

		private static readonly MemoryStream DecryptedBuffer;

		private static readonly MemoryStream InflatedBuffer;

		static ResourceDecoder()
		{
			DecryptedBuffer = new MemoryStream(0);
			InflatedBuffer = new MemoryStream(0);
		}

		/// <summary>
		/// Parses the 16 hex digits after "PublicKeyToken=" in the assembly's full name into 8
		/// bytes. Returns null when the token is absent, when it reads "null", or when parsing
		/// throws.
		/// </summary>
		private static byte[] GetPublicKeyToken(Assembly assembly)
		{
			try
			{
				string fullName = assembly.FullName;
				int num = fullName.IndexOf("PublicKeyToken=");
				if (num < 0)
				{
					num = fullName.IndexOf("publickeytoken=");
				}
				if (num < 0)
				{
					return null;
				}
				// 15 is the length of "PublicKeyToken=", so num now points at the first digit of
				// the token.
				num += 15;
				if (fullName[num] == 'n' || fullName[num] == 'N')
				{
					return null;
				}
				string s = fullName.Substring(num, 16);
				long value = long.Parse(s, System.Globalization.NumberStyles.HexNumber);
				byte[] bytes = BitConverter.GetBytes(value);
				// On a little-endian machine GetBytes puts the low byte first, so reversing
				// restores text order. For example, digits 0123456789abcdef give the bytes 01 23
				// 45 67 89 ab cd ef.
				Array.Reverse(bytes);
				return bytes;
			}
			catch
			{
				return null;
			}
		}

		internal static byte[] Decode(Stream source)
		{
			lock (ResourceDecoder.SyncRoot)
			{
				Stream stream = source;
				MemoryStream memoryStream = null;
				// The first byte is a flag set, not payload; every later read starts after it.
				ushort num3 = (ushort)source.ReadByte();
				if ((num3 & 2) != 0)
				{
					DESCryptoServiceProvider dESCryptoServiceProvider = new DESCryptoServiceProvider();
					byte[] array = new byte[8];
					int num4 = source.Read(array, 0, 8);
					dESCryptoServiceProvider.IV = array;
					byte[] array2 = new byte[8];
					int num5 = source.Read(array2, 0, 8);
					bool flag = true;
					byte[] array6 = array2;
					foreach (byte b in array6)
					{
						if (b != 0)
						{
							flag = false;
							break;
						}
					}
					// When the 8 stored key bytes are all zero, the key comes from the executing
					// assembly's public key token instead. If that lookup returns null, assigning
					// it to Key throws.
					if (flag)
					{
						array2 = GetPublicKeyToken(Assembly.GetExecutingAssembly());
					}
					dESCryptoServiceProvider.Key = array2;
					DecryptedBuffer.Position = 0L;
					ICryptoTransform cryptoTransform = dESCryptoServiceProvider.CreateDecryptor();
					int inputBlockSize = cryptoTransform.InputBlockSize;
					int outputBlockSize = cryptoTransform.OutputBlockSize;
					byte[] array3 = new byte[cryptoTransform.OutputBlockSize];
					byte[] array4 = new byte[cryptoTransform.InputBlockSize];
					int num;
					// Whole blocks are transformed while more than one block remains, which leaves
					// the last block or less for TransformFinalBlock to unpad. With 24 bytes after
					// the 17-byte header, two blocks go through the loop and the final 8 bytes go
					// to TransformFinalBlock.
					for (num = (int)source.Position; num + inputBlockSize < source.Length; num += inputBlockSize)
					{
						int num6 = source.Read(array4, 0, inputBlockSize);
						int num7 = cryptoTransform.TransformBlock(array4, 0, inputBlockSize, array3, 0);
						DecryptedBuffer.Write(array3, 0, num7);
					}
					int num8 = source.Read(array4, 0, (int)(source.Length - num));
					byte[] array5 = cryptoTransform.TransformFinalBlock(array4, 0, (int)(source.Length - num));
					DecryptedBuffer.Write(array5, 0, array5.Length);
					stream = DecryptedBuffer;
					stream.Position = 0L;
					memoryStream = DecryptedBuffer;
				}
				// Inflates from the decrypted buffer when decryption ran; otherwise it inflates
				// straight from source.
				if ((num3 & 8) != 0)
				{
					try
					{
						InflatedBuffer.Position = 0L;
						DeflateStream deflateStream = new DeflateStream(stream, CompressionMode.Decompress);
						int num2 = 1000;
						byte[] buffer = new byte[num2];
						int num9;
						// The loop ends after the first read that returns fewer than 1000 bytes.
						do
						{
							num9 = deflateStream.Read(buffer, 0, num2);
							if (num9 > 0)
							{
								InflatedBuffer.Write(buffer, 0, num9);
							}
						}
						while (num9 >= num2);
						memoryStream = InflatedBuffer;
					}
					catch (Exception)
					{
					}
				}
				// If inflation threw, the exception was swallowed, and memoryStream still refers
				// to the decrypted buffer, or is null when no decryption ran.
				if (memoryStream != null)
				{
					return memoryStream.ToArray();
				}
				// With no transform applied, the bytes left in source after its current position
				// are returned unchanged.
				byte[] remaining = new byte[source.Length - source.Position];
				source.Read(remaining, 0, remaining.Length);
				return remaining;
			}
		}
	}
}
