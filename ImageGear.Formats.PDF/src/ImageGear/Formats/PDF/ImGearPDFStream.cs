using System;
using System.Runtime.InteropServices;
using System.IO;
using FileStorage;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// Encapsulates Stream object in ImageGear for PDF.
    /// 
    /// This is a writer-based stream that allows the user to implement a streaming scheme to custom data
    /// sources (besides disk, i.e. memory). The user can exchange PDF documents as streams.
    /// 
    /// For ImGearPDFStream, application programmer must provide read/write, close
    /// and flush functions. ImGearPDFStream are primarily used for encryption and decryption handlers,
    /// data stream filters and file access.
    /// </summary>
    /// <remarks>
    /// This class is derived from ImGearPDFObject and is one of the basic PDF objects.
    /// </remarks> 

    public class ImGearPDFStream : ImGearPDFObject
    {
        /// <summary>
        /// The user defined callback function for reading objects into memory.
        /// </summary>
        [UnmanagedFunctionPointerAttribute(CallingConvention.StdCall)]
        internal delegate int NativeReadProc(IntPtr pData, int DataLen, IntPtr pClientData);

        /// <summary>
        /// The user defined callback function for writing from memory to some storage.
        /// </summary>
        [UnmanagedFunctionPointerAttribute(CallingConvention.StdCall)]
        internal delegate int NativeWriteProc(IntPtr pData, int DataLen, IntPtr pClientData);

        /// <summary>
        /// The user defined cleanup callback function.
        /// </summary>
        [UnmanagedFunctionPointerAttribute(CallingConvention.StdCall)]
        internal delegate void NativeCleanUpProc(IntPtr pClientData);

        /// <summary>
        /// Kept in fields so the delegates stay reachable as long as this object lives; native code
        /// holds only raw function pointers, which the garbage collector does not track.
        /// </summary>
        private NativeReadProc ReadProc = null;
        private ImGearPDFStreamReader reader = null;

        /// <summary>
        /// The native write pointer made from this delegate stays valid only while the field keeps
        /// the delegate alive.
        /// </summary>
        private NativeWriteProc WriteProc = null;
        private ImGearPDFStreamWriter writer = null;

        /// <summary>
        /// Passed to native code as the close procedure, so it is kept alive for the same reason as
        /// the read and write delegates.
        /// </summary>
        private NativeCleanUpProc CleanUpcb = null;
        private ImGearPDFStreamCleanUp cleanupCallback = null;
        /// <summary>
        /// Client data is not passed through native code as a pointer; every stub reads this field
        /// instead, which is why IntPtr.Zero is registered as client data.
        /// </summary>
        private object userContext = null;

        /// <summary>
        /// This callback function reads a certain amount of data into memory from
        /// stream provided by the application programmer.
        /// </summary>
        /// <param name="buffer">
        /// Byte array with buffer.
        /// </param>
        /// <param name="userData">
        /// Any extra user data.
        /// </param>
        /// <returns>
        /// The number of bytes read on success and -1 on error.
        /// </returns>
        public delegate int ImGearPDFStreamReader(byte[] buffer, object userData);

        /// <summary>
        /// This callback function writes data into some storage medium from memory as provided by
        /// the application programmer.
        /// </summary>
        /// <param name="buffer">
        /// Byte array with buffer.
        /// </param>
        /// <param name="userData">
        /// Any extra user data.
        /// </param>
        /// <returns>
        /// The number of bytes written on success and -1 on error.
        /// </returns>
        public delegate int ImGearPDFStreamWriter(byte[] buffer, object userData);

        /// <summary>
        /// This callback function performs cleanup such as deallocating memory.
        /// </summary>
        /// <param name="userData">
        /// Any extra user data.
        /// </param>
        public delegate void ImGearPDFStreamCleanUp(object userData);

        /// <summary>
        /// Wraps a handle made elsewhere; no native call is made here, so nothing is opened or
        /// registered.
        /// </summary>
        internal ImGearPDFStream(IntPtr pStream)
        {
            m_pASObj = pStream;
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Create")]
        private static extern IntPtr CASStream_Create();

        /// <summary>
        /// Exceptions from creation or open go to ProcessImGearPDFException, so a failed open may
        /// leave m_pASObj set to a stream that never opened.
        /// </summary>
        internal ImGearPDFStream(CasFile fp, ushort reserved)
        {
            try
            {
                m_pASObj = CASStream_Create();
                // Create must run first because the open call works on the handle it returns.
                CASStream_OpenFileForRead(m_pASObj, fp.m_pASObj, reserved);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_OpenFileForRead")]
        private static extern void CASStream_OpenFileForRead(IntPtr thisObj, IntPtr obj, ushort reserved);

        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearPDFStream"/> class that opens a 
        /// memory stream for read operations. After opening for read, you 
        /// call ImGearPDFDocument.OpenFromStream() to open and read the document up to the
        /// specified level (headerOnly, crossRef, docCatalog, document, or lastPage).
        /// </summary>
        /// <param name="byteArray">
        /// The input memory stream.  This can be any byte stream but typically 
        /// will be a PDF document stored in memory.
        /// </param>
        public ImGearPDFStream(byte[] byteArray)
        {
            // byteArray.Length is read inside the try, so a null array goes to
            // ProcessImGearPDFException rather than escaping as a raw NullReferenceException.
            try
            {
                m_pASObj = CASStream_Create();
                // The array is marshalled for the length of this call only; the engine gets no
                // managed reference that outlives it.
                CASStream_OpenMemForRead(m_pASObj, byteArray, byteArray.Length);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_OpenMemForRead")]
        private static extern void CASStream_OpenMemForRead(IntPtr thisObj, byte[] memory, int memSize);

        // Native stub for cleanup function
        private void OnStreamClose(IntPtr pClientData)
        {
            // The cleanup callback is optional; with null, closing does nothing on the managed
            // side.
            if (cleanupCallback != null)
                cleanupCallback(userContext);
        }

        // Native stub for write function
        private int CASStream_Write(IntPtr pData, int DataLen, IntPtr pClientData)
        {
            // The native buffer is copied into a fresh managed array of DataLen bytes for each
            // call, so the writer callback never touches unmanaged memory.
            byte[] buffer = new byte[DataLen];
            Marshal.Copy(pData, buffer, 0, DataLen);
            // The writer's return value is given back to native code unchanged, so a writer must
            // return the byte count or -1 as its contract states. With no writer the data is
            // accepted and discarded.
            if (writer == null)
                return DataLen;
            return writer(buffer, userContext);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearPDFStream"/> class that opens a
        /// writer-based or virtual stream for write operations.
        /// </summary>
        /// <param name="writerCallback">
        /// A user-defined application callback that writes the data
        /// into a custom storage medium defined by the application (optional).
        /// 
        /// The callback must take a byte buffer and the desired number of bytes as parameters
        /// and return the number of bytes written out.
        /// </param>
        /// <param name="cleanupCallback">
        /// A user-defined callback that performs any cleanup work needed by the application.
        /// 
        /// Typically an application will use this to close file descriptors or do other 
        /// stream-specific cleanup work.  During cleanup of ImGearPDFDocument, this
        /// callback is invoked for any associated ImGearPDFStream.
        /// </param>
        /// <param name="userData">
        /// Extra context data provided by the application (for example to provide a file
        /// descriptor or a pointer to a custom object used as parameter to the other callbacks).
        /// </param>
        public ImGearPDFStream(ImGearPDFStreamWriter writerCallback, ImGearPDFStreamCleanUp cleanupCallback, object userData)
        {
            try
            {
                // Create stubs to our managed functions to pass to native code
                WriteProc = new NativeWriteProc(CASStream_Write);
                // Both stubs are created before native registration so that their pointers are
                // valid when the engine first stores them.
                CleanUpcb = new NativeCleanUpProc(OnStreamClose);

                // The callbacks and user data are set before registration because the engine may
                // call back as soon as they are registered.
                this.writer = writerCallback;
                this.cleanupCallback = cleanupCallback;
                this.userContext = userData;

                // Create the stream pointer
                m_pASObj = CASStream_Create();

                // Register stream interfaces
                CASStream_RegisterWriteProc(m_pASObj, WriteProc, CleanUpcb, IntPtr.Zero);
            }
            catch (Exception e)
            {
                // Failures are routed to the shared handler; the object may still hold delegates
                // and context with no native stream behind them.
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_RegisterWriteProc")]
        private static extern void CASStream_RegisterWriteProc(IntPtr thisObj, 
            [MarshalAs(UnmanagedType.FunctionPtr)] NativeWriteProc writeProc,
            [MarshalAs(UnmanagedType.FunctionPtr)] NativeCleanUpProc closeProc, 
            IntPtr pClientData);

        // Native stub for the read function
        int CASStream_Read(IntPtr pData, int DataLen, IntPtr pClientData)
        {
            // The reader fills a managed buffer of exactly DataLen bytes; it cannot see how much
            // of it the engine will use.
            byte[] buffer = new byte[DataLen];
            int result = reader(buffer, userContext);
            // All DataLen bytes are copied back whatever the reader returns, so bytes past a short
            // read are still the zeros from the new array.
            Marshal.Copy(buffer, 0, pData, DataLen);
            return result;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearPDFStream"/> class that opens a 
        /// reader-based or virtual stream for read operations.  
        /// </summary>
        /// <param name="readerCallback">
        /// A user-defined application callback that reads the data from
        /// a custom storage medium defined by the application.
        /// 
        /// The callback must take a byte buffer as parameter and read into this buffer
        /// the entire buffer size bytes. The callback return the number of bytes read or
        /// -1 if it encountered any error.
        /// </param>
        /// <param name="userData">
        /// Extra context data provided by the application (for example to provide a file
        /// descriptor or a pointer to a custom object used as parameter to the other callbacks).
        /// </param>
        public ImGearPDFStream(ImGearPDFStreamReader readerCallback, object userData)
        {
            try
            {
                // Create callback stub to our managed function to pass to native code
                this.ReadProc = new NativeReadProc(CASStream_Read);
                
                // The reader and context are stored before registration so the first native read
                // callback finds them set.
                this.reader = readerCallback;
                this.userContext = userData;

                // Create the stream pointer
                this.m_pASObj = CASStream_Create();
                // The read registration passes no close procedure, so a reader-based stream never
                // calls a managed cleanup callback.
                CASStream_RegisterReadProc(m_pASObj, ReadProc, IntPtr.Zero);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        /// <summary>
        /// {Internal use only}.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_RegisterReadProc")]
        private static extern void CASStream_RegisterReadProc(IntPtr thisObj, 
            [MarshalAs(UnmanagedType.FunctionPtr)] NativeReadProc readProc,
            IntPtr pClientData);

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Close")]
        private static extern void CASStream_Close(IntPtr thisObj);

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Delete")]
        private static extern void CASStream_Delete(IntPtr thisObj);

        /// <summary>
        /// Close runs before Delete; Delete frees the handle, so reversing them would close a freed
        /// object.
        /// </summary>
        internal override void ReleaseNative()
        {
            CASStream_Close(m_pASObj);
            CASStream_Delete(m_pASObj);
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Read")]
        private static extern int CASStream_Read(IntPtr thisObj, byte[] buffer, int itemCount, int itemSize);

        /// <summary>
        /// This is a general-purpose, stream read operation. 
        /// All stream reads are related with decryption and common function sets, such
        ///as deflate, lzw, etc.
        ///
        ///There are many different ways that a stream can be read. One very common need is
        ///to keep reading from a stream until a specific amount has been read or until
        ///the stream ends. A second case is reading from the stream until an end of line
        ///marker is encountered. The most basic function for doing this is read. Because
        ///streams are designed to handle images as well as documents and because these
        ///images can be their own libraries, we have tried to design the Read method to
        ///properly handle structures that are byte based. Consequently, the Read method
        ///lets you read an amount and return the number of bytes read. This continues
        ///until all of the bytes have been read, which is when the read function will
        ///return the remaining bytes.
        ///</summary>
        /// <param name="itemCount">
        /// itemCount Type: ASInt32
        /// The number of items to read.
        /// 
        /// </param>
        /// <param name="itemSize">
        /// itemSize Type: ASInt32 
        /// The size of each item.
        /// </param>
        /// <returns>
        /// 
        /// A buffer of itemCount * itemSize bytes holding the data read.
        /// 
        /// </returns>
        public byte[] Read(int itemCount, int itemSize)
        {
            // itemCount * itemSize is checked arithmetic only if the project enables it; for
            // example 4 items of 256 bytes give a 1024-byte buffer.
            byte[] buffer = new byte[itemCount * itemSize];
            try
            {
                // Native read function
                CASStream_Read(m_pASObj, buffer, itemCount , itemSize);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
            // The native return count is discarded, so the caller always gets the full itemCount *
            // itemSize buffer, even when fewer bytes were read.
            return buffer;
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Write")]
        private static extern int CASStream_Write(IntPtr thisObj, byte[] buffer, int itemCount, int itemSize);

        /// <summary>
        /// Writes a certain amount of data to storage medium from specified memory buffer.
        /// All stream writes are related with encryption and common function sets, such
        /// as deflate, lzw, etc.
        /// </summary>
        /// <param name="buffer">
        /// Buffer (unsigned char *) Type: const void*
        /// Specifies the memory buffer to write from.
        /// </param>
        /// <param name="itemCount">
        /// itemCount Type: ASInt32 
        /// Specifies the number of items to write.
        /// </param>
        /// <param name="itemSize">
        /// itemSize Type: ASInt32 
        /// Specifies the size of each item.
        /// </param>
        public void Write(byte[] buffer, int itemCount, int itemSize)
        {
            try
            {
                // Native write function
                CASStream_Write(m_pASObj, buffer, itemCount, itemSize);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CASStream_Flush")]
        private static extern int CASStream_Flush(IntPtr thisObj);

        /// <summary>
        /// Flushes the stream. This is typically used after streaming has been enabled 
        /// to flush the buffer once the file has been written out. This operation guarantees 
        /// that data is actually written to disk (or to a pipe or socket).
        /// </summary>
        public int Flush()
        {
            // If the native flush throws and the handler does not rethrow, 0 is returned as if the
            // flush had succeeded.
            int result = 0;
            try
            {
                // Native flush function
                result = CASStream_Flush(m_pASObj);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
            return result;
        }
    }
}
