/*
 * Wraps a native encoder target that receives encoded bytes back through managed callbacks. The
 * constructor stores the output stream, page, raster number, conversion result and pixel data. It
 * then passes the write and row-read delegates, the image description, the channel depths and the
 * palette to the native create call. The native side calls OnWrite with each block of output, and
 * NativeResource2's Dispose deletes the native object once through DeleteNativeObject.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Summary description for NetTarget.
    /// </summary>
    internal partial class NetTarget : NativeResource2
    {
        // private data
        private EndianStream targetStream;

        /// <summary>
        /// The delegates are held in fields so they stay reachable as long as this object does; the
        /// native side keeps only function pointers to them.
        /// </summary>
        private WriteCallback writeCallback;
        private ReadRowCallback readRowCallback;
        private ImGearRasterPage page;
        private Int32 rasterNumber;
        private Codecs.ConversionResult saveContext;
        private byte[] pixelData;

        [System.Runtime.InteropServices.DllImport("igjpeg2k17nu.dll", EntryPoint = "create_ig_net_target")]
        private static extern global::System.IntPtr CreateNetTarget([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] WriteCallback p0, ReadRowCallback p1, ref IGNETDIBInfo p2, int[] p3, IGNETPalette[] p4);
        [System.Runtime.InteropServices.DllImport("igjpeg2k17nu.dll", EntryPoint = "delete_ig_net_target")]
        private static extern void DeleteNetTarget(global::System.IntPtr p0);

        // class construction

        public NetTarget(EndianStream IOStream, ref ImGearRasterPage Page, Int32 RastNum,
                  IGNETDIBInfo DIBInfo, Int32[] ChannelDepths, ref Codecs.ConversionResult ConvInfo,
                  IGNETPalette[] palette, ref byte[] pixelData)
            : base()
        {
            // Any exception during setup, including a missing library or entry point, is reported
            // as a CANT_LOAD_LIBRARY ImGearException through ThrowNativeError.
            try
            {
                targetStream = IOStream;

                // callbacks
                writeCallback = new WriteCallback(OnWrite);
                readRowCallback = new ReadRowCallback(OnReadRow);

                page = Page;
                saveContext = ConvInfo;
                rasterNumber = RastNum;
                this.pixelData = pixelData;

                // create our native thingy
                NativeObject = CreateNetTarget(writeCallback, readRowCallback, ref DIBInfo, ChannelDepths, palette);
            }
            catch (System.Exception e)
            {
                ThrowNativeError(e);
            }
        } // NetTarget.NetTarget

        protected override void DeleteNativeObject()
        {
            try
            {
                // Errors from the native delete are swallowed so that disposal and finalization do
                // not throw.
                DeleteNetTarget(NativeObject);
            }
            catch (System.Exception /* throwaway */)
            {
                // nada
            }
        } // NetTarget.DeleteNativeObject

        // callbacks for native

        //HRESULT write_callback ( const void* pBuffer, int bytes_to_write );
        private Int32 OnWrite(System.IntPtr pBuffer, Int32 BytesToWrite)
        {
            // Returns the full count on success and 0 if copying or writing throws, for example
            // when BytesToWrite is negative.
            Int32 m_retVal = BytesToWrite;

            try
            {
                byte[] m_buffer = new byte[BytesToWrite];
                System.Runtime.InteropServices.Marshal.Copy(pBuffer, m_buffer, 0, BytesToWrite);

                targetStream.WriteBytes(m_buffer);
                // Each block is flushed as soon as it is written.
                targetStream.Flush();
            }
            catch (System.Exception /* throwaway */)
            {
                m_retVal = 0;
            }

            return m_retVal;
        } // NetTarget.write_callback

        // public delegates

        public delegate Int32 ReadRowCallback(Int32 row, System.IntPtr pBuffer);
        public delegate Int32 WriteCallback(System.IntPtr pBuffer, Int32 BytesToWrite);
    } // NetTarget
} // namespace ImageGear.Jpeg2KInterop
