/*
 * Wraps a native file handle and moves bytes between it and an ImGearPDFIO stream. A file is
 * either adopted from a handle or opened through a native file system object, a path name and a
 * mode. ReadIO copies a given number of bytes from the native file into the IO in chunks and then
 * rewinds the IO to 0. Write(ImGearPDFIO) copies everything from the IO's current position to its
 * end into the file and then restores that position. GetEOF and SetPos pass straight to the native
 * file, and InternalDesoryImpl deletes it.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF.Internal
{
    internal class ASFile : ImageGear.Formats.PDF.ImGearPDFObject
    {

        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CASFile_Create(IntPtr arg0, IntPtr arg1, ASFileMode arg2);

        [DllImport("igPDF20nu.dll")]
        private static extern void CASFile_Delete(IntPtr arg);

        [DllImport("igPDF20nu.dll")]
        private static extern Int32 CASFile_GetEOF(IntPtr arg);

        [DllImport("igPDF20nu.dll")]
        private static extern void CASFile_SetPos(IntPtr arg0, Int32 arg1);

        [DllImport("igPDF20nu.dll")]
        private static extern Int32 CASFile_Read(IntPtr arg0, [MarshalAs(UnmanagedType.LPArray)] Byte[] arg1, Int32 arg2);

        [DllImport("igPDF20nu.dll")]
        private static extern Int32 CASFile_Write(IntPtr arg0, [MarshalAs(UnmanagedType.LPArray)] Byte[] arg1, Int32 arg2);


        //Constructors

        public ASFile(IntPtr peer)
        {
            this.peer = peer;
        }

        public ASFile(ASFileSys fileSysObj, ASPathName fileName, ASFileMode mode)
        {
            try
            {
                peer = CASFile_Create(fileSysObj.peer, fileName.peer, mode);
            }
            catch (Exception e)
            {
                HandleException(e);
            }
        }

        internal override void InternalDesoryImpl()
        {
            try
            {
                CASFile_Delete(peer);
            }
            catch (Exception e)
            {
                HandleException(e);
            }
        }

        //Methods

        public Int32 GetEOF()
        {
            Int32 result = 0;
            try
            {
                result = CASFile_GetEOF(peer);
            }
            catch (Exception e)
            {
                HandleException(e);
            }
            return result;
        }

        public void SetPos(Int32 pos)
        {
            try
            {
                CASFile_SetPos(peer, pos);
            }
            catch (Exception e)
            {
                HandleException(e);
            }
        }

        public void ReadIO(int byteCount, ImGearPDFIO aIO)
        {
            // Chunks are 32 KB, and the last chunk shrinks to the remaining count: 70000 bytes are
            // read as 32768, 32768 and 4464.
            int BUFFER_SIZE = 32768;
            Byte[] aByteArray = new Byte[BUFFER_SIZE];

            while (byteCount > 0)
            {
                if (byteCount < BUFFER_SIZE)
                    BUFFER_SIZE = byteCount;

                int byteRead = 0;
                try
                {
                    // If a read fails or returns 0 bytes, the loop stops early.
                    byteRead = CASFile_Read(peer, aByteArray, BUFFER_SIZE);
                }
                catch (Exception e)
                {
                    HandleException(e);
                }
                // The loop stops on a zero or negative count, so fewer than byteCount bytes may
                // reach the IO.
                if (byteRead <= 0)
                    break;
                aIO.Write(aByteArray, 0, byteRead);
                // Only the bytes actually read are written and subtracted, so a short read is
                // followed by a read of the rest.
                byteCount -= byteRead;
            }

            // The IO is left at position 0 for whoever reads it next.
            Int64 resPos = aIO.Seek(0, IOSeekOrigin.Begin);
        }

        public Int32 Write(ImGearPDFIO aIO)
        {
            // Save old settings in the object
            Int64 savedPosition = 0;

            Int32 byteWritten = 0;
            Int32 bytesWrittenSoFar = 0;

            try
            {
                // Save current position
                savedPosition = aIO.Position;
                // Cache to the end
                aIO.Seek(0, IOSeekOrigin.End);

                // Compute remaining bytes
                byteWritten = (Int32)(aIO.Position - savedPosition);
                // Chunks are 64 KB: 150000 remaining bytes go out as 65536, 65536 and 18928.
                int BUFFER_SIZE = 64 * 1024;
                Byte[] aByteArray = new Byte[BUFFER_SIZE];

                // Loop while we have something to write
                while (byteWritten > 0)
                {
                    // Compute buffer size
                    if (byteWritten < BUFFER_SIZE)
                        BUFFER_SIZE = byteWritten;

                    // Seek at the starting point and read from the IO
                    aIO.Seek(savedPosition + bytesWrittenSoFar, IOSeekOrigin.Begin);

                    aIO.Read(aByteArray, 0, BUFFER_SIZE);

                    try
                    {
                        // The total counts the bytes the native write reports, while the remaining
                        // count drops by the full chunk size, and the next seek uses the reported
                        // total.
                        bytesWrittenSoFar += CASFile_Write(peer, aByteArray, BUFFER_SIZE);
                        byteWritten -= BUFFER_SIZE;
                    }
                    catch (Exception e)
                    {
                        HandleException(e);
                        // After a failed write that HandleException lets pass, the loop ends
                        // instead of retrying.
                        byteWritten = 0;
                    }
                }
            }
            finally
            {
                // Restore position
                aIO.Seek(savedPosition, IOSeekOrigin.Begin);
            }
            // Returns the byte total reported by the native side, and by this point the finally
            // block has already restored the IO position.
            return bytesWrittenSoFar;
        }

        public Int32 Write(Byte[] aByteArray)
        {
            Int32 bytesWrittenSoFar = 0;

            try
            {
                // The whole array goes out in one native call. A null array throws on Length, the
                // exception goes to HandleException, and 0 is returned.
                bytesWrittenSoFar = CASFile_Write(peer, aByteArray, aByteArray.Length);
            }
            catch (Exception e)
            {
                HandleException(e);
            }
            return bytesWrittenSoFar;

        }
    }
}
