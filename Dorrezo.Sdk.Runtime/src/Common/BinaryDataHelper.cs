using System;
using System.IO;

namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Summary description for BinaryDataHelper.
	/// </summary>
	internal static class BinaryDataHelper
	{
		/// <summary>
		/// 0xffff is 65535 bytes, one short of 64K.
		/// </summary>
		const int DEFAULT_BLOCKSIZE = 0xffff;  // default 64K blocks
		internal static byte[] ReadStream(Stream stream)
		{
			return ReadStream(stream, DEFAULT_BLOCKSIZE);
		}

		internal static byte[] ReadStream(Stream stream, int initialLength)
		{
			// If we've been passed an unhelpful initialLength, just
			// use 32K.
			if (initialLength < 1)
			{
				initialLength = 32768;
			}

			byte[] buffer = new byte[initialLength];
			int read=0;

			int chunk;
			// The loop stops on the first zero-byte read, so a stream that reports end early gives
			// truncated data.
			while ( (chunk = stream.Read(buffer, read, buffer.Length - read)) > 0)
			{
				read += chunk;

				// If we've reached the end of our buffer, check to see if there's
				// any more information
				if (read == buffer.Length)
				{
					// A full buffer may be exactly the stream length; probing one byte avoids
					// growing the buffer needlessly and returns it unchanged.
					int nextByte = stream.ReadByte();
					// end of stream if true
					if (nextByte == -1)
					{
						return buffer;
					}

					// Nope. Resize the buffer, put in the byte we've just
					// read, and continue
					byte[] newBuffer = new byte[buffer.Length * 2];
					Array.Copy(buffer, newBuffer, buffer.Length);
					newBuffer[read] = (byte)nextByte;
					buffer = newBuffer;
					read++;
				}
			}
			// Buffer is now too big. Shrink it.
			byte[] ret = new byte[read];
			Array.Copy(buffer, ret, read);
			return ret;
		}

		#region WriteMethods
		internal static void WriteStreamToFile(Stream stream, string fileName)
		{
			BinaryReader rdr = null;
			BinaryWriter wtr = null;
			FileStream file = null;

			try
			{
				using (rdr = new BinaryReader(stream))
				{
					byte[] tensOfKilobytes = null;

					file = new FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.None);
					using(wtr = new BinaryWriter(file))
					{	
						// Null forces the first read; a zero-length block marks the end of the
						// stream.
						while(tensOfKilobytes == null || tensOfKilobytes.Length > 0)
						{
							tensOfKilobytes = rdr.ReadBytes(DEFAULT_BLOCKSIZE);
							wtr.Write(tensOfKilobytes, 0, tensOfKilobytes.Length);
						}
					}
				}
			}
			catch
			{
				throw;  // we need this because of the finally
			}
			finally
			{
				// Closing the reader also closes the input stream, so the caller's stream is
				// unusable afterwards.
				if (rdr != null) rdr.Close();
				if (wtr != null) wtr.Close();
				if (file != null) file.Close();
				rdr = null;
				wtr = null;
				file = null;
			}
		}
	}
	#endregion

}
