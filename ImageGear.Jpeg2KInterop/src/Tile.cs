using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// This class is a thin wrapper around the native Kakadu class kdu_tile.
    /// </summary>
    /*****************************************************************************/
    internal class Tile : NativeObjectBase
    {
        /// <summary>
        /// Each Tile owns a native handle built from the state returned by CodeStream.OpenTile.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduTile")]
        static private extern IntPtr fnCreateKduTile(IntPtr State);
        /// <summary>
        /// Deleting the handle is separate from Close, which ends the tile's use in the codestream.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduTile")]
        static private extern void fnDeleteKduTile(IntPtr pNativeObject);
        /// <summary>
        /// The per-tile component count may differ from the codestream count when input
        /// restrictions are applied.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_num_components@kdu_tile@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
        private static extern int fnKakaduTileGetNumComponents(IntPtr pNativeObject);
        /// <summary>
        /// The component state returned here is wrapped by TileComponent.GetComponent.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_component@kdu_tile@@QAE?AVkdu_tile_comp@@H@Z", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        private static extern KduState fnKakaduTileAccessComponent(IntPtr pNativeObject, int CompIdx);
        /// <summary>
        /// After close, the tile can be reopened only if the codestream was made persistent.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?close@kdu_tile@@QAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnKakaduTileClose(IntPtr pNativeObject);
        /// <summary>
        /// Buffers are marshalled as arrays, so the native side writes straight into the managed
        /// storage for the duration of the call, with Offset and Offset2 selecting the start
        /// positions.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "jp2_process_tile")]
        static private extern void fnJP2ProcessTile(
            IntPtr pKduTileInterface,
            [MarshalAs(UnmanagedType.LPArray)] byte[] TargetData,
            int Offset,
            int rows,
            [MarshalAs(UnmanagedType.LPArray)] int[] Components,
            int Offset2,
            int ncomponents,
            bool DecodeGray,
            IntPtr pSource,
            bool Planar,
            ref IGJP2KCoords CopyRegion);
        /// <summary>
        /// For encoding, the buffer is read rather than written; the cols argument is supplied by
        /// the caller here.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "jp2_process_tile_encode")]
        static private extern void fnJP2ProcessTileEncode(
            IntPtr pKduTileInterface,
            [MarshalAs(UnmanagedType.LPArray)] byte[] TargetData,
            int Offset,
            int rows,
            int cols,
            int bitdepth,
            bool Planar);
        /// <summary>
        /// The JPX decode takes no gray flag or planar flag, unlike the JP2 export.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "jpx_process_tile")]
        static private extern void fnJPXProcessTile(
            IntPtr pKduTileInterface,
            [MarshalAs(UnmanagedType.LPArray)] byte[] TargetData,
            int Offset,
            int rows,
            [MarshalAs(UnmanagedType.LPArray)] int[] Components,
            int Offset2,
            int ncomponents,
            IntPtr pSource,
            ref IGJP2KCoords CopyRegion);
        /// <summary>
        /// The final flag selects whether the native encoder applies the RGB to YCbCr transform.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "jpx_process_tile_encode")]
        static private extern void fnJPXProcessTileEncode(
            IntPtr pKduTileInterface,
            [MarshalAs(UnmanagedType.LPArray)] byte[] TargetData,
            int Offset,
            int rows,
            int cols,
            int bitdepth,
            bool Planar,
            bool IsRGB2YCbCR );

        /*****************************************************************************/
        /// <summary>
        /// The class constructor which should not need to be called directly.  Use
        /// only from within this API.
        /// </summary>
        /// <param name="State">State information retrieved from the code stream.</param>
        /*****************************************************************************/
        public Tile(IntPtr State)
            : base()
        {
            // The state pointer comes from CodeStream.OpenTile and ties this tile to that
            // codestream.
            try
            {
                this.NativeObject = fnCreateKduTile(State);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Delete failures are swallowed so that disposal never throws.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            try
            {
                fnDeleteKduTile(this.NativeObject);
            }
            catch (Exception exception)
            {
            }
        }

        public int NumComponents
        {
            get
            {
                // 0 is also returned when the native call fails and ProcessException returns.
                int nComponents = 0;
                try
                {
                    nComponents = fnKakaduTileGetNumComponents(this.NativeObject);

                }
                catch (Exception exception)
                {
                    this.CheckException(exception);
                }
                return nComponents;
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Returns a reference to the TileComponent object that can be used to access
        /// a particular component.
        /// </summary>
        /// <param name="CompIdx">Component index.</param>
        /// <returns>C# TileComponent object reference. Otherwise returns <b>null</b>.</returns>
        /*****************************************************************************/
        public TileComponent GetComponent(int CompIdx)
        {
            // This stays null on failure; callers must check before use.
            TileComponent component = null;
            try
            {
                // CompIdx is passed unchecked; valid indices run from 0 to NumComponents minus 1.
                component = new TileComponent(fnKakaduTileAccessComponent(this.NativeObject, CompIdx).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);

            }
            return component;
        }

        /*****************************************************************************/
        /// <summary>
        /// Closes the tile to release resources and perform consistency checking.
        /// Generally, the tile will be closed automatically when the codestream is destroyed.
        /// </summary>
        /*****************************************************************************/
        public void Close()
        {
            // Close must come before the codestream is destroyed, or the tile is closed implicitly
            // at that point.
            try
            {
                fnKakaduTileClose(this.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// This function is called to decode a JP2 tile.
        /// </summary>
        /// <param name="TargetData">Data buffer in which the decoded data is to be copied.</param>
        /// <param name="rows">Number of rows in each destination buffer.</param>
        /// <param name="Components">Array of index of component.</param>
        /// <param name="ncomponents">Number of components.</param>
        /// <param name="DecodeGray"><b>True</b> if it is gray (or bi-level) file.</param>
        /// <param name="pSource">Source stream which is used to incrementaly decode the image.</param>
        /// <param name="Planar"><b>True</b> is the IG image is non-interleaved.</param>
        /// <param name="CopyRegion">Region to copy.</param>
        /*****************************************************************************/
        public void ProcessTile(
            ImGearArrayRef TargetData,
            int rows,
            ImGearArrayRef Components,
            int ncomponents,
            bool DecodeGray,
            NativeResource pSource,
            bool Planar,
            ref IGJP2KCoords CopyRegion)
        {
            try
            {
                // The source pointer is passed only for gray decoding; in colour mode IntPtr.Zero
                // is sent, so pSource may then be null without harm.
                if (DecodeGray)
                    fnJP2ProcessTile(
                        this.NativeObject,
                        (Byte[])(TargetData.Content),
                        TargetData.Offset,
                        rows,
                        (int[])(Components.Content),
                        Components.Offset,
                        ncomponents,
                        true,
                        pSource.NativeObject,
                        Planar,
                        ref CopyRegion);
                else
                    fnJP2ProcessTile(
                        this.NativeObject,
                        (Byte[])(TargetData.Content),
                        TargetData.Offset,
                        rows,
                        (int[])(Components.Content),
                        Components.Offset,
                        ncomponents,
                        false,
                        IntPtr.Zero,
                        Planar,
                        ref CopyRegion);

            }
            catch (Exception exception)
            {
                // On failure TargetData may be partly written, since the native call writes
                // straight into it.
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Decodes a JPX tile.
        /// </summary>
        /// <param name="TargetData">Data buffer in which the decoded data is to be copied.</param>
        /// <param name="rows">Number of rows in each destination buffer.</param>
        /// <param name="Components">Array of index of component.</param>
        /// <param name="ncomponents">Number of components.</param>
        /// <param name="pSource">Source which is used to incrementaly decode the image.</param>
        /// <param name="CopyRegion">Region to copy.</param>
        /*****************************************************************************/
        public void ProcessTile(
            ImGearArrayRef TargetData,
            int rows,
            ImGearArrayRef Components,
            int ncomponents,
            Jp2Source2 pSource,
            ref IGJP2KCoords CopyRegion)
        {
            try
            {
                // pSource is always dereferenced here, so it must not be null.
                fnJPXProcessTile(
                    this.NativeObject,
                    (Byte[])(TargetData.Content),
                    TargetData.Offset,
                    rows,
                    (int[])(Components.Content),
                    Components.Offset,
                    ncomponents,
                    pSource.NativeObject,
                    ref CopyRegion);

            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// Encodes a JP2 tile.
        /// </summary>
        /// <param name="TargetData">Data buffer which holds the data to be encoded.</param>
        /// <param name="Offset">Offset of the buffer from which reading starts.</param>
        /// <param name="rows">Number of rows in the buffer.</param>
        /// <param name="bitdepth">Number of bits per pixel in the buffer.</param>
        /// <param name="Planar"><b>True</b> if the IG image is non-interleaved.</param>
        /*****************************************************************************/
        public void ProcessTileEncode(
            byte[] TargetData,
            int Offset,
            int rows,
            int bitdepth,
            bool Planar)
        {
            // cols is always passed to the native encoder as 0 by this wrapper.
            int cols = 0;
            try
            {
                // TargetData is read starting at Offset, and Planar selects the non-interleaved
                // layout.
                fnJP2ProcessTileEncode(
                    this.NativeObject,
                    TargetData,
                    Offset,
                    rows,
                    cols,
                    bitdepth,
                    Planar);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }

        }

        /*****************************************************************************/
        /// <summary>
        /// Encodes a JPX tile.
        /// </summary>
        /// <param name="TargetData">Data buffer which holds the data to be encoded.</param>
        /// <param name="Offset">Offset of the buffer from which reading starts.</param>
        /// <param name="rows">Number of rows in the buffer.</param>
        /// <param name="bitdepth">Number of bits per pixel in the buffer.</param>
        /// <param name="Planar"><b>True</b> if the IG image is non-interleaved.</param>
        /// <param name="IsRGB2YCbCr"><b>True</b> to perform YCbCr transform.</param>
        /*****************************************************************************/
        public void ProcessTileEncode(
            byte[] TargetData,
            int Offset,
            int rows,
            int bitdepth,
            bool Planar,
            bool IsRGB2YCbCr)
        {
            // cols is always passed to the native encoder as 0 by this wrapper.
            int cols = 0;
            try
            {
                // The JPX export additionally takes the colour-transform flag.
                fnJPXProcessTileEncode(
                    this.NativeObject,
                    TargetData,
                    Offset,
                    rows,
                    cols,
                    bitdepth,
                    Planar,
                    IsRGB2YCbCr);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }

        }
    }
}
