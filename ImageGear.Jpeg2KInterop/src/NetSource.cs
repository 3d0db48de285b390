using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;


namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Summary description for NetSource.
    /// </summary>
    internal class NetSource : NativeResource2
    {
        // private data
        private EndianStream sourceStream;

        /// <summary>
        /// The delegates are held in fields for the object's lifetime so the garbage collector does
        /// not collect them while native code still holds function pointers to them.
        /// </summary>
        private ReadCallback readCallback;
        private SeekCallback seekCallback;
        private TellCallback tellCallback;
        private CopyRasterCallback copyRasterCallback;
        private MetadataWriteCallback metadataCallback;
        private PaletteCallback paletteCallback;
        private ImGearMetadataTree metadataTree;
        private ImGearMetadataFormats metadataFormat;
        /// <summary>
        /// Rows decoded by OnCopyRaster land here; this stays null until SetPixelBuffer is called,
        /// and until then rows are dropped.
        /// </summary>
        private byte[] pixelBuffer;
        private Int32 bytesPerRow;
        private ImGearRGBQuad[] palette;

        [System.Runtime.InteropServices.DllImport("igjpeg2k17nu.dll", EntryPoint = "create_ig_net_source")]
        private static extern global::System.IntPtr CreateNetSource([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] ReadCallback p0, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] SeekCallback p1, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] TellCallback p2, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] CopyRasterCallback p3, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] MetadataWriteCallback p4, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] PaletteCallback p5);
        [System.Runtime.InteropServices.DllImport("igjpeg2k17nu.dll", EntryPoint = "delete_ig_net_source")]
        private static extern void DeleteNetSource(global::System.IntPtr p0);

        // construction

        /// <summary>
        /// The constructor
        /// </summary>
        /// <param name="IOStream"></param>
        public NetSource(EndianStream IOStream, ImGearMetadataTree metadata, ImGearMetadataFormats sourceFormat)
            : base()
        {
            try
            {
                // class data
                sourceStream = IOStream;
                metadataTree = metadata;
                metadataFormat = sourceFormat;

                // callbacks
                readCallback = new ReadCallback(OnRead);
                seekCallback = new SeekCallback(OnSeek);
                tellCallback = new TellCallback(OnTell);
                copyRasterCallback = new CopyRasterCallback(OnCopyRaster);
                metadataCallback = new MetadataWriteCallback(OnMetadata);
                paletteCallback = new PaletteCallback(OnPalette);

                // create our native thingy
                NativeObject = CreateNetSource(readCallback, seekCallback, tellCallback, copyRasterCallback, metadataCallback, paletteCallback);
            }
            catch (System.Exception e)
            {
                // If CreateNetSource fails, NativeObject stays IntPtr.Zero and a
                // cCantInitializeDll error is thrown.
                ThrowNativeError(e);
            }

        } // NetSource.NetSource

        // NativeResource2

        protected override void DeleteNativeObject()
        {
            try
            {
                // Exceptions from the native delete are swallowed, so disposal never throws, even
                // from the finalizer.
                DeleteNetSource(NativeObject);
            }
            catch (System.Exception /* throwaway */)
            {
                // nada
            }
        }

        // public properties

        public ImGearRGBQuad[] Palette
        {
            get
            {
                return palette;
            }
        } // Palette

        // public methods

        public void SetPixelBuffer(byte[] array, int maxBytesPerRow)
        {
            pixelBuffer = array;
            bytesPerRow = maxBytesPerRow;
        } // NetSource.SetPixelBuffer

        // callbacks for native

        //HRESULT palette_callback ( int nEntriesQty, ig_dib_rgbquad* pBuffer );
        private int OnPalette(Int32 EntriesQty, System.IntPtr pBuffer)
        {
            // The entry size is PaletteHelper.QuadSize (B, G, R, reserved). With zero entries, or a null pointer, the bytes stay
            // zero and an empty or all-zero palette is produced.
            byte[] tBytes = new byte[EntriesQty * PaletteHelper.QuadSize];
            if (pBuffer != System.IntPtr.Zero && EntriesQty > 0)
            {
                System.Runtime.InteropServices.Marshal.Copy(pBuffer, tBytes, 0, tBytes.Length);
            }
            palette = new ImGearRGBQuad[EntriesQty];
            PaletteHelper.ReadPalette(palette, tBytes, 0);
            // The return value is always -1, whatever was copied.
            return -1;
        } // NetSource.palette_callback

        //HRESULT metadata_callback ( int itemId, void* pBuffer, int bytes_to_write, IGJPEG2KDataType valueType );
        private int OnMetadata(ImGearJP2TagIDs g, System.IntPtr h, int i, int k)
        {
            if (metadataTree == null)
            {
                // No tree was supplied (for example from GetPageCount), so metadata items are
                // ignored and -1 is returned.
                return -1;
            }

            // if (metadata doesn't [yet] have this)
            if (metadataTree.Children.LookUp(((int)g)) == null)
            {
                ImGearNativeDataTypes natValue = (ImGearNativeDataTypes)k;
                switch (natValue)
                {
                    case ImGearNativeDataTypes.UINT8:
                        byte[] m_array1 = new byte[i];
                        if (h != System.IntPtr.Zero && i > 0)
                        {
                            System.Runtime.InteropServices.Marshal.Copy(h, m_array1, 0, i);
                        }
                        // Byte data is kept as the byte array; every other type is copied as i
                        // 32-bit integers, so i counts elements, not bytes, on that path.
                        metadataTree.Children.Add(new ImGearMetadataLeaf(metadataFormat, (int)g, m_array1, ImGearNativeDataTypes.UINT8, true));
                        break;
                    default:
                        int[] m_array2 = new int[i];
                        if (h != System.IntPtr.Zero && i > 0)
                        {
                            System.Runtime.InteropServices.Marshal.Copy(h, m_array2, 0, i);
                        }
                        metadataTree.Children.Add(new ImGearMetadataLeaf(metadataFormat, (int)g, m_array2, natValue, true));
                        break;
                }
            }
            return 0;
        } // NetSource.metadata_callback

        // This callback gets called to actually read data from the stream.
        // HRESULT ( *read_callback ) ( void* pBuffer, int bytes_to_read, int* bytes_written );
        private int OnRead(System.IntPtr pBuffer, int BytesToRead)
        {
            // Reads are clamped to the bytes left in the stream. For example, 4096 requested with
            // 100 remaining copies 100, and at the end of the stream 0 is returned.
            int m_bytesToCopy = Math.Min(BytesToRead, (int)(sourceStream.Length - sourceStream.Position));
            try
            {
                // read them in, and return it via pBuffer
                byte[] m_buffer = sourceStream.ReadBytes(m_bytesToCopy);

                // copy them over
                if (pBuffer != System.IntPtr.Zero && m_bytesToCopy > 0)
                {
                    System.Runtime.InteropServices.Marshal.Copy(m_buffer, 0, pBuffer, m_bytesToCopy);
                }
            }
            catch (System.Exception /* throwaway */)
            {
                // nada
                m_bytesToCopy = 0;
            }

            return m_bytesToCopy;
        } // NetSource.read_callback

        // This callback gets called to copy one decoded row into the pixel buffer.
        private int OnCopyRaster(System.IntPtr pBuffer, int row, int total_roi_width)
        {
            if (pBuffer != System.IntPtr.Zero && total_roi_width > 0 && pixelBuffer != null && row >= 0)
            {
                // The offset is computed as a long so that row * bytesPerRow cannot overflow Int32
                // before the bounds check.
                long offset = (long)row * bytesPerRow;
                if (offset >= 0 && offset <= pixelBuffer.Length)
                {
                    // Each row copies at most bytesPerRow and never past the buffer end. For
                    // example, width 300 with bytesPerRow 256 copies 256 bytes.
                    long count = System.Math.Min((long)System.Math.Min(total_roi_width, bytesPerRow), pixelBuffer.Length - offset);
                    if (count > 0)
                    {
                        System.Runtime.InteropServices.Marshal.Copy(pBuffer, pixelBuffer, (int)offset, (int)count);
                    }
                    // Reports the full width as handled even when the copy was clipped; 0 is
                    // returned only for a rejected row.
                    return total_roi_width;
                }
            }

            return 0;

        } // NetSource.write_roi_callback

        // This callback is used to seek around in the stream.
        // No exceptions thrown
        // bool ( *seek_callback ) ( UINT64 offset, int flag );
        private bool OnSeek(long Offset, int Flag)
        {
            bool m_ok = true;
            IGSeekOrigin m_origin = IGSeekOrigin.BEGIN;

            // Flags 0, 1 and 2 map to begin, current and end; any other value falls back to
            // seeking from the beginning.
            switch (Flag)
            {
                case 0:
                    m_origin = IGSeekOrigin.BEGIN;
                    break;
                case 1:
                    m_origin = IGSeekOrigin.CURRENT;
                    break;
                case 2:
                    m_origin = IGSeekOrigin.END;
                    break;
            }

            // catch errors
            try
            {
                sourceStream.Seek(Offset, m_origin);
            }
            catch (System.Exception /* throwaway */)
            {
                // Seek failures become a false return because exceptions must not cross into
                // native code.
                m_ok = false;
            }

            return m_ok;
        } // NetSource.seek_callback

        // This callback tells us what the current position of the stream is.
        //UINT64 ( *tell_callback ) ( void );
        private long OnTell()
        {
            return sourceStream.Position;
        } // NetSource.tell_callback

        // delegates

        public delegate Int32 PaletteCallback(Int32 EntriesQty, System.IntPtr pBuffer);
        public delegate Int32 MetadataWriteCallback(ImGearJP2TagIDs itemId, System.IntPtr pBuffer, Int32 BytesToWrite, Int32 ValueType);
        public delegate Int32 CopyRasterCallback(System.IntPtr pBuffer, Int32 BytesToRead, Int32 RasterSize);
        public delegate Int32 ReadCallback(System.IntPtr pBuffer, Int32 BytesToRead);
        /// <summary>
        /// The bool is marshalled as one byte to match the native bool return.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.I1)]
        public delegate bool SeekCallback(Int64 Offset, Int32 Flag);
        public delegate Int64 TellCallback();

    } // NetSource
} // namespace ImageGear.Jpeg2KInterop
