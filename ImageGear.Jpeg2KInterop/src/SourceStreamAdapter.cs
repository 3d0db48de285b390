using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using App.Metadata;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// <see cref="SourceStreamAdapter"/> receives data from its internal
    /// machinery, set through a user-created stream.
    /// </summary>
    /*****************************************************************************/
    internal class SourceStreamAdapter : NativeResource
    {
        /// <summary>
        /// These delegate shapes must match the callbacks the native stream calls; a mismatch
        /// corrupts the stack on the native side.
        /// </summary>
        public delegate int ReadDelegate(IntPtr pBuffer, int BytesToRead);
        /// <summary>
        /// The seek result is marshalled as a one-byte boolean, matching a native bool rather than
        /// a four-byte BOOL.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I1)]
        public delegate bool SeekDelegate(Int64 Offset, int Flag);
        public delegate Int64 PositionDelegate();

        //Parameters for SeekDelegate and PositionDelegate functions.
        private SeekDelegate JP2StreamSeek;
        /// <summary>
        /// The delegates are kept in fields so the garbage collector does not reclaim them while
        /// native code still holds their function pointers.
        /// </summary>
        private PositionDelegate JP2StreamTell;
        private ReadDelegate JP2StreamRead;

        // Constants to be used for seek.
        const int IG_JPEG2K_SEEK_SET = 0;
        /// <summary>
        /// These values are the origin codes the native side passes to SeekStream, and they map one
        /// to one onto IGSeekOrigin.
        /// </summary>
        const int IG_JPEG2K_SEEK_CUR = 1;
        const int IG_JPEG2K_SEEK_END = 2;


        /// <summary>
        /// The native stream keeps the three callback pointers and calls back into this instance
        /// for all reads, seeks and position queries.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateCKduSourceStream")]
        static private extern IntPtr fnCreateCKduSourceStream(
            [MarshalAsAttribute(UnmanagedType.FunctionPtr)] ReadDelegate StreamRead,
            [MarshalAsAttribute(UnmanagedType.FunctionPtr)] SeekDelegate StreamSeek,
            [MarshalAsAttribute(UnmanagedType.FunctionPtr)] PositionDelegate StreamTell);
        /// <summary>
        /// After this call the native side no longer calls the callbacks, so the delegate fields
        /// only need to outlive the native stream.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteCKduSourceStream")]
        static private extern void fnDeleteCKduSourceStream(IntPtr pStream);


        private EndianStream IStream;


        /*****************************************************************************/
        /// <summary>
        /// Read data from the stream.
        /// </summary>
        /// <param name="pBuffer">Pointer to an array of bytes.  If this parameter is set to IntPtr.Zero,
        /// the bytes are read from the stream but not copied.</param>
        /// <param name="BytesToRead">Number of bytes to read from the stream.</param>
        /// <returns>Return value of zero indicates an error (either an IO error or
        /// end-of-stream has been reached).  If the value of the BytesToRead
        /// parameter is greater than 0, the return value indicates the number of bytes actually read from the stream.</returns>
        /*****************************************************************************/
        private int ReadFromStream(
            IntPtr pBuffer,
            int BytesToRead)
        {
            //Amount of bytes to be read is less or equal to the amount bytes left in the file. If BytesToRead exceeds the amount of bytes left in the file,
            // only the amount of bytes left in the file will be read. 
            int IntBytesToRead = Math.Min(BytesToRead, (int)(this.IStream.Length - this.IStream.Position));
            
            // The request is clamped to the bytes remaining; for example, with Length 100,
            // Position 90 and BytesToRead 64, only 10 bytes are read and 10 is returned.
            try 
            {
                //read from stream
                Byte[] arraybytes = this.IStream.ReadBytes(IntBytesToRead);
                //if present copy data from arraybytes to pBuffer
                if (pBuffer != IntPtr.Zero && IntBytesToRead > 0)
                    System.Runtime.InteropServices.Marshal.Copy(arraybytes, 0, pBuffer, IntBytesToRead);
            }
            catch (Exception exception)
            {
                //no bytes were read
                IntBytesToRead = 0;
            }
            // Zero is returned both at end of stream and on any read or copy failure, so the
            // native reader cannot tell these cases apart.
            return IntBytesToRead;
        }

        /*****************************************************************************/
        /// <summary>
        /// Seeks in the stream to the specified byte offset.
        /// </summary>
        /// <param name="StreamOffset">Byte offset relative to origin.</param>
        /// <param name="SeekOrigin">Seek reference point-beginning, current position or end for the stream.</param>
        /// <returns>Return false indicates an error.</returns>
        /*****************************************************************************/
        private bool SeekStream(
            Int64 StreamOffset,
            int SeekOrigin)
        {
            // Any exception thrown by Seek is turned into a false result rather than being
            // propagated into native code.
            bool Ret = true;
            // An origin code outside the three constants is left as Begin, so the offset is then
            // treated as absolute.
            IGSeekOrigin ImGearStreamOrigin = IGSeekOrigin.BEGIN;

            //Convert native seek origins to ImGear ones.
            switch (SeekOrigin)
            {
                case IG_JPEG2K_SEEK_SET:
                    ImGearStreamOrigin = IGSeekOrigin.BEGIN;
                    break;
                case IG_JPEG2K_SEEK_CUR:
                    ImGearStreamOrigin = IGSeekOrigin.CURRENT;
                    break;
                case IG_JPEG2K_SEEK_END:
                    ImGearStreamOrigin = IGSeekOrigin.END;
                    break;
            }

            //Find position.
            try
            {
                // A seek past the end is reported as success or failure by the EndianStream alone;
                // no range check is made here.
                IStream.Seek(StreamOffset, ImGearStreamOrigin);
            }
            catch (Exception exception)
            {
                Ret = false;
            }

            // True means the seek did not throw.
            return Ret;
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns the byte offset in the stream to the current position.
        /// </summary>
        /// <returns>Return value is the byte offset in the stream to the current
        /// position.</returns>
        /*****************************************************************************/
        private Int64 GetStreamPosition()
        {
            // This is called from native code, and any exception thrown here is not caught.
            return IStream.Position;
        }

        /*****************************************************************************/
        /// <summary>
        /// The main constructor.
        /// </summary>
        /// <param name="IOStream">IO stream associated with this JP2 family source.</param>
        /*****************************************************************************/
        public SourceStreamAdapter(EndianStream IOStream)
        {
            // The stream is stored before the delegates are created, so callbacks made during
            // native creation already have a stream to use.
            try
            {
                // The adapter does not take ownership of the EndianStream; its lifetime is managed
                // by the caller.
                IStream = IOStream;
                
                //Construct stream reading, seeking and finding position delegates.
                JP2StreamRead = new ReadDelegate(this.ReadFromStream);
                // Each delegate is bound to this instance, so the callbacks keep the adapter
                // reachable only through the native side's pointer, which the GC does not track.
                JP2StreamSeek = new SeekDelegate(this.SeekStream);
                // The position callback reports the absolute offset from the start of the stream.
                JP2StreamTell = new PositionDelegate(this.GetStreamPosition);
                //Create and obtain native Jp2 input stream.

                this.NativeObject = fnCreateCKduSourceStream(
                    JP2StreamRead,
                    JP2StreamSeek,
                    JP2StreamTell);
            }
            catch (Exception exception)
            {
                // If ProcessException returns, NativeObject may be unset while the delegate fields
                // are already assigned.
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Failures are swallowed so that disposal never throws.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            try
            {
                // This frees the native stream that holds the callback pointers.
                fnDeleteCKduSourceStream(this.NativeObject);
            }
            catch (Exception exception)
            {
            }
        }

    }
}
