/*
 * Turns a stream that starts with a one-byte flag header into a byte array. Flag value 2 makes
 * DecodeStream DES-decrypt the rest of the stream using an IV and key read from it, and flag value
 * 8 makes it inflate the result with Deflate. With neither flag set, the remaining bytes are
 * returned as read. Both stages write into two static MemoryStreams that every call reuses, so all
 * the work runs under one static lock. When the key read from the stream is all zero bytes, the
 * key comes from the public key token in the executing assembly's display name.
 */
namespace A
{
  using System;
  using System.IO;
  using System.Reflection;
  using System.Security.Cryptography;

#pragma warning disable

  internal class HCD
  {
    /// <summary>
    /// Guards smstm1 and smstm2, which DecodeStream clears and refills on every call; without the
    /// lock, concurrent calls would interleave their writes into the same buffers.
    /// </summary>
    private static readonly object sync;
    private static readonly int defMemStreamCapacity = int.MaxValue;
    private static readonly int defZipedStreamCapacity = int.MinValue;
    private static readonly MemoryStream smstm1 = null;
    private static readonly MemoryStream smstm2 = null;
    /// <summary>
    /// Allocates the two reusable buffers and the lock object before any DecodeStream call can run.
    /// </summary>
    static HCD()
    {
      smstm1 = new MemoryStream(0);
      smstm2 = new MemoryStream(0);
      sync = new object();
    }

    public HCD()
    {
    }
    /// <summary>
    /// Returns the simple name, which is the text before the first comma of the assembly's full
    /// name; a full name without a comma is returned whole.
    /// </summary>
    private static string CIAssemblyName(Assembly asmbl)
    {
      string asmblName = asmbl.FullName;
      int idxDelim = asmblName.IndexOf(',');
      if (idxDelim >= 0)
      {
        asmblName = asmblName.Substring(0, idxDelim);
      }
      return asmblName;
    }

    /// <summary>
    /// Parses the 16 hex digits after PublicKeyToken= into an 8-byte array, in the order they are
    /// written. Returns null when the marker is absent, when the token is written as null, or when
    /// any step throws.
    /// </summary>
    private static byte[] GetPublicKeyTokenArray(Assembly asmbl)
    {
      byte[] result = null;
      try
      {
        string asmblName = asmbl.FullName;
        int idx = asmblName.IndexOf("PublicKeyToken=");
        if (idx < 0)
        {
          idx = asmblName.IndexOf("publickeytoken=");
        }
        if (idx < 0)
        {
          result = null;
          return result;
        }
        else
        {
          // 15 is the length of the PublicKeyToken= marker, so idx now points at the token's first
          // character; a leading n or N is the null token of an assembly without a strong name.
          idx += 15;
          if ((asmblName[idx] == 'n') || asmblName[idx] == 'N')
          {
            result = null;
            return result;
          }
        }
        string strPKT = asmblName.Substring(idx, 16);
        long pkt = Int64.Parse(strPKT, System.Globalization.NumberStyles.HexNumber);
        // GetBytes follows the machine's byte order; on a little-endian machine the reversal puts
        // the most significant byte first, so the text 0102030405060708 becomes the bytes 01 02 …
        // 08.
        byte[] res = BitConverter.GetBytes(pkt);
        Array.Reverse(res);
        result = res;
      }
      catch
      {
      }
      return result;
    }

    internal static byte[] DecodeStream(Stream stm)
    {
      byte[] result = null;
      lock (sync)
      {

        Stream decryptedStm = stm;
        MemoryStream decryptedMStm = null;
        // The flags sit in the first byte; the bytes after it are either the encryption header or
        // the payload itself.
        ushort switches = (ushort)stm.ReadByte();
        if ((switches & 2) != 0)
        {
          DESCryptoServiceProvider des = new DESCryptoServiceProvider();

          // Encrypted layout: 8 IV bytes, then 8 key bytes, both read before any ciphertext.
          byte[] IV = new byte[8];
          int readedBytes = stm.Read(IV, 0, 8);
          des.IV = IV;

          byte[] key = new byte[8];
          readedBytes = stm.Read(key, 0, 8);
          bool isZeroKey = true;
          foreach (byte element in key)
          {
            if (element != 0)
            {
              isZeroKey = false;
              break;
            }
          }
          if (isZeroKey)
          {
            key = GetPublicKeyTokenArray(Assembly.GetExecutingAssembly());
          }
          des.Key = key;
          if (smstm1 == null)
          {
            if (defMemStreamCapacity == int.MaxValue)
            {
              smstm1.Capacity = (int)stm.Length;
            }
            else
            {
              smstm1.Capacity = defMemStreamCapacity;
            }
          }

          // Rewinds and truncates the shared buffer so that output from an earlier call cannot end
          // up in this one.
          smstm1.Position = 0;
          smstm1.SetLength(0);
          ICryptoTransform trans = des.CreateDecryptor();
          int inputBlockSize = trans.InputBlockSize;
          int outputBlockSize = trans.OutputBlockSize;
          byte[] outputBuf = new byte[trans.OutputBlockSize];
          byte[] inputBuf = new byte[trans.InputBlockSize];
          int idx = (int)stm.Position;
          // The strict less-than keeps the last block, full or partial, out of the loop and leaves
          // it for TransformFinalBlock, which removes padding. Example: with 8-byte blocks, length
          // 41 and position 17 after the 17 header bytes, the loop handles bytes 17–32 and the
          // final call gets the last 8.
          while (idx + inputBlockSize < stm.Length)
          {
            stm.Read(inputBuf, 0, inputBlockSize);
            int length = trans.TransformBlock(inputBuf, 0, inputBlockSize, outputBuf, 0);
            smstm1.Write(outputBuf, 0, length);
            idx += inputBlockSize;
          }
          readedBytes = stm.Read(inputBuf, 0, (int)(stm.Length - idx));
          byte[] finalData = trans.TransformFinalBlock(inputBuf, 0, (int)(stm.Length - idx));
          smstm1.Write(finalData, 0, finalData.Length);
          // Later stages read the plaintext from the start of smstm1.
          decryptedStm = smstm1;
          decryptedStm.Position = 0;
          decryptedMStm = smstm1;
        }
        if ((switches & 8) != 0)
        {
          // If inflation throws, the exception is swallowed and decryptedMStm keeps the value set
          // by the decryption step, or null.
          try
          {
            if (smstm2 == null)
            {
              if (defZipedStreamCapacity == int.MinValue)
              {
                smstm2.Capacity = (int)decryptedStm.Length * 2;
              }
              else
              {
                smstm2.Capacity = defZipedStreamCapacity;
              }
            }

            smstm2.Position = 0;
            smstm2.SetLength(0);
            // Inflates from decryptedStm, which is the input stream itself when the decryption
            // flag is not set.
            System.IO.Compression.DeflateStream dfltStm = new System.IO.Compression.DeflateStream(decryptedStm, System.IO.Compression.CompressionMode.Decompress);
            int bufSize = 1000;
            byte[] buf = new byte[bufSize];
            int readedCount = 0;
            // Copies in 1000-byte chunks until Read returns 0, which marks the end of the inflated
            // data.
            do
            {
              readedCount = dfltStm.Read(buf, 0, bufSize);
              if (readedCount > 0)
              {
                smstm2.Write(buf, 0, readedCount);
              }
            }
            while (readedCount > 0);
            decryptedMStm = smstm2;
          }
          catch (Exception)
          {
          }
        }
        // ToArray copies the buffer's contents, so the returned array stays valid after the next
        // call reuses the shared buffer.
        if (decryptedMStm != null)
        {
          result = decryptedMStm.ToArray();
        }
        else
        {
          // Neither stage produced a buffer, so the input after the flag byte is returned as it
          // stands.
          byte[] res = new byte[stm.Length - stm.Position];
          int readedBytes = stm.Read(res, 0, res.Length);
          result = res;
        }
      } // lock
      return result;
    }

  }
#pragma warning restore
}
